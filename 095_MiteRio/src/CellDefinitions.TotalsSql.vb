' Builds and runs a grouped totals query over production header and detail data, then reshapes the
' result into a report table with subtotal and grand-total rows. GetGokeiData runs the SELECT from
' MakeGoukeiSQL, which takes its FROM body from MakeJoinTblSQL and its filter from MakeJokenSQL,
' and loads the result into the DataSet. It then hands the first table to SetOtherValue, which
' formats date keys, inserts subtotal rows where keys change and appends closing totals. GokeiType
' decides whether the detail table B is joined and which quantity and amount columns are summed.
' SetOtherValue also drives the progress form and can stop early when the user cancels.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

Partial Module CellDefinitions

    'FROM～結合条件までのSQL文を作成する '
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        ' Returns the FROM-clause body without the FROM keyword, because MakeGoukeiSQL writes that
        ' keyword itself. The company code is embedded as a literal in several joins.
        Dim strSQL As New System.Text.StringBuilder
        ' Doubling single quotes keeps a quote in the company code from closing the SQL literal
        ' early.
        Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
        strSQL.AppendLine("D61_PRD_HD AS H ")
        ' The detail table is inner-joined only for detail-based totals. For Kansei the sums come
        ' from header columns, and joining details would repeat each header once per detail row.
        ' In the other modes, headers with no detail rows drop out.
        If PI_Joken.GokeiType <> enmGokeiType.Kansei Then
            strSQL.AppendLine("INNER JOIN D62_PRD_BD AS B ON ")
            strSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = H.KAISYA_CD ")
        End If
        strSQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON ")
        strSQL.AppendLine(" JB.JDATA_NO = H.JDATA_NO AND JB.JMEI_SEQ = H.JMEI_SEQ AND JB.KAISYA_CD ='" & strKaiCd & "' ")
        ' Because this is an inner join, headers whose finished-product code has no product master
        ' row for the company are excluded from every total.
        strSQL.AppendLine("INNER JOIN M52_HIN AS KanHN ON  H.KANSEIHIN_CD = KanHN.HIN_CD AND KanHN.KAISYA_CD = '" & strKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS KanSO ON  KanSO.SOUKO_CD = H.SOUKO_CD AND KanSO.KAISYA_CD = '" & strKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine(" JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = H.KAISYA_CD ")

        ' These lookups reference alias B, so they must stay under the same condition as the
        ' detail join above or the SQL would name an unknown alias.
        If PI_Joken.GokeiType <> enmGokeiType.Kansei Then
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & strKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS K_SO ON  K_SO.SOUKO_CD = B.K_SOUKO_CD AND K_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS Z_SO ON  Z_SO.SOUKO_CD = B.Z_SOUKO_CD AND Z_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS N_SO ON  N_SO.SOUKO_CD = B.N_SOUKO_CD AND N_SO.KAISYA_CD = '" & strKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO_K ON  SO_K.SOUKO_CD = B.K_SOUKO_CD AND SO_K.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO_Z ON  SO_Z.SOUKO_CD = B.Z_SOUKO_CD AND SO_Z.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO_N ON  SO_N.SOUKO_CD = B.N_SOUKO_CD AND SO_N.KAISYA_CD = B.KAISYA_CD ")
            strSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = B.KAISYA_CD ")
        End If

        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = H.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = KanHN.KOUSYU_CD AND KS.KAISYA_CD = KanHN.KAISYA_CD ")
        ' There is one join per product classification slot: KBN '1' to '6' is matched with
        ' HIN_BNR_CD1 to 6. MakeGoukeiSQL reads the names from these joins for the classification
        ' keys.
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB1 ON  KanHNB1.HIN_BNR_KBN = '1' AND " & _
                                                                " KanHNB1.HIN_BNR_CD = KanHN.HIN_BNR_CD1 AND " & _
                                                                "KanHNB1.KAISYA_CD = KanHN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB2 ON  KanHNB2.HIN_BNR_KBN = '2' AND " & _
                                                                " KanHNB2.HIN_BNR_CD = KanHN.HIN_BNR_CD2 AND " & _
                                                                "KanHNB2.KAISYA_CD = KanHN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB3 ON  KanHNB3.HIN_BNR_KBN = '3' AND " & _
                                                                " KanHNB3.HIN_BNR_CD = KanHN.HIN_BNR_CD3 AND " & _
                                                                "KanHNB3.KAISYA_CD = KanHN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB4 ON  KanHNB4.HIN_BNR_KBN = '4' AND " & _
                                                                " KanHNB4.HIN_BNR_CD = KanHN.HIN_BNR_CD4 AND " & _
                                                                "KanHNB4.KAISYA_CD = KanHN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB5 ON  KanHNB5.HIN_BNR_KBN = '5' AND " & _
                                                                " KanHNB5.HIN_BNR_CD = KanHN.HIN_BNR_CD5 AND " & _
                                                                "KanHNB5.KAISYA_CD = KanHN.KAISYA_CD ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS KanHNB6 ON  KanHNB6.HIN_BNR_KBN = '6' AND " & _
                                                                " KanHNB6.HIN_BNR_CD = KanHN.HIN_BNR_CD6 AND " & _
                                                                "KanHNB6.KAISYA_CD = KanHN.KAISYA_CD ")

        Return strSQL.ToString

    End Function

    '集計した内容を取得します'
    Public Function GetGokeiData( _
            ByRef PI_Joken As Joken, _
            ByRef PO_ds As DataSet, _
            ByRef PO_ErrMsg As String) As Integer

        'デフォルトは異常'
        GetGokeiData = -255

        ' Returns 0 on success and -255 on any failure, with PO_ErrMsg holding the reason.
        Try

            'エラーメッセージを初期化'
            PO_ErrMsg = ""

            'SQL文を作成して読み込む'
            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                ' A negative result from ExecuteAdapter is treated as a read failure, and the
                ' function keeps its -255 result.
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                Exit Function
            End If

            'その他の項目をセット＆集計値をセット'
            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' With zero rows no subtotal or total rows are added, so the caller gets an empty
                ' table and a result of 0.
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then Exit Function
            End If

            '正常終了'
            GetGokeiData = 0

        Catch ex As Exception
            '呼出元を取得する'
            Dim StackT As New StackTrace
            ' Frame 0 is this method, so the message names GetGokeiData and its declaring module
            ' rather than the method that threw.
            Dim StackF As StackFrame = StackT.GetFrame(0)

            'エラーメッセージをセットする'
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StackF.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StackF.GetMethod.Name
        End Try
    End Function

    '集計用SELECT文を作成する(明細データを読み込み)'
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String

        ' The inner derived table A yields one row per header (Kansei) or per header-detail pair,
        ' with six key columns and three measures. The outer query groups on the keys and sums the
        ' measures. The first column is 0 on data rows, and SetOtherValue writes 1 on the subtotal
        ' rows it adds.
        Dim strSQL As New System.Text.StringBuilder

        'キー項目設定'
        strSQL.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        strSQL.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSQL.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR, SUM(A.TARGET_KIN) AS TARGET_KIN ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("(SELECT ")

        Dim intLoopcnt As Integer
        Dim CDWork As String = ""
        Dim NMWork As String = ""
        Dim JYOKENWork As String = ""

        'キー項目から取得項目を作成'
        For intLoopcnt = 1 To 3

            ' Key(1) to Key(3) hold display labels of the grouping items, and the label decides
            ' the SQL expression for that key's code and name.
            Select Case intLoopcnt
                Case 1 : CDWork = PI_Joken.Key(1)
                Case 2 : CDWork = PI_Joken.Key(2)
                Case 3 : CDWork = PI_Joken.Key(3)
            End Select

            Select Case CDWork

                Case "完成品"
                    NMWork = "H.KANSEIHIN_CD"
                    JYOKENWork = "IsNull(KanHN.HIN_RM, ' ')"

                Case "伝票No"
                    ' The number is left-padded with spaces to nine characters so that text
                    ' ordering matches numeric order. For example, 42 becomes seven spaces plus
                    ' "42" and sorts before "      100".
                    NMWork = "RIGHT('         ' + CAST(H.DEN_NO AS varchar), 9)"
                    JYOKENWork = ""

                Case "受注No"
                    ' Builds "order-line". For example, JYU_NO 'A12' with LINE_NO 5 gives
                    ' 'A12-005'. A missing order line gives 'A12-000', and an empty JYU_NO gives
                    ' ''.
                    NMWork = "(CASE WHEN H.JYU_NO <> '' THEN H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END)"
                    JYOKENWork = ""

                Case "伝票日付"
                    NMWork = "H.DEN_YMD"
                    JYOKENWork = ""

                Case "状況"
                    ' PRD_STATE 1 maps to '生産中' and 2 to '完了'. Any other value, including NULL,
                    ' falls to '未着手'.
                    NMWork = "(CASE H.PRD_STATE WHEN " & 1 & " THEN '生産中' " & _
                             " WHEN  " & 2 & " THEN '完了' " & _
                             " ELSE '未着手' END)"
                    JYOKENWork = ""

                Case "完成予定日"
                    NMWork = "H.YOTEI_YMD"
                    JYOKENWork = ""

                Case "開始日"
                    NMWork = "H.START_YMD"
                    JYOKENWork = ""

                Case "完成日"
                    NMWork = "H.END_YMD"
                    JYOKENWork = ""

                Case "完成品倉庫"
                    NMWork = "H.SOUKO_CD"
                    JYOKENWork = "IsNull(KanSO.SOUKO_RM, ' ')"

                Case "担当者"
                    NMWork = "H.TAN_CD"
                    JYOKENWork = "IsNull(TN.TAN_RM, ' ')"

                Case "明細商品"
                    NMWork = "B.HIN_CD"
                    JYOKENWork = "IsNull(HN.HIN_RM, ' ')"

                Case "完成品カナ名"
                    NMWork = "IsNull(KanHN.HIN_KM, ' ')"
                    JYOKENWork = ""

                ' These case labels are built at runtime from the classification names. Select
                ' Case takes the first match, so a label equal to an earlier case is handled by
                ' that earlier case.
                Case "完成品" & gstrHIN_BNR1
                    NMWork = "IsNull(KanHN.HIN_BNR_CD1, ' ')"
                    JYOKENWork = "IsNull(KanHNB1.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR2
                    NMWork = "IsNull(KanHN.HIN_BNR_CD2, ' ')"
                    JYOKENWork = "IsNull(KanHNB2.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR3
                    NMWork = "IsNull(KanHN.HIN_BNR_CD3, ' ')"
                    JYOKENWork = "IsNull(KanHNB3.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR4
                    NMWork = "IsNull(KanHN.HIN_BNR_CD4, ' ')"
                    JYOKENWork = "IsNull(KanHNB4.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR5
                    NMWork = "IsNull(KanHN.HIN_BNR_CD5, ' ')"
                    JYOKENWork = "IsNull(KanHNB5.HIN_BNR_NM, ' ')"

                Case "完成品" & gstrHIN_BNR6
                    NMWork = "IsNull(KanHN.HIN_BNR_CD6, ' ')"
                    JYOKENWork = "IsNull(KanHNB6.HIN_BNR_NM, ' ')"

                ' An unrecognised or empty key leaves both expressions empty, and the code below
                ' then emits a constant for that level.
                Case Else
                    NMWork = ""
                    JYOKENWork = ""
            End Select

            ' A constant ' ' stands in for an unused key, so the inner select always exposes KEY1
            ' to KEY3 codes and names. The GROUP BY and SetOtherValue rely on those fixed column
            ' names.
            If NMWork = "" Then
                strSQL.Append(" ' ' AS KEY" & intLoopcnt & "_CD, ")
            Else
                strSQL.Append(" " & NMWork & " AS KEY" & intLoopcnt & "_CD, ")
            End If
            If JYOKENWork = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & intLoopcnt & "_NM, ")
            Else
                strSQL.AppendLine(" " & JYOKENWork & " AS KEY" & intLoopcnt & "_NM, ")
            End If
        Next

        ' Kansei sums header quantity, weight and amount. Kousei, Zairyo and Nyuko sum the
        ' detail's K_, Z_ or N_ columns under the same three aliases.
        Select Case PI_Joken.GokeiType

            Case enmGokeiType.Kansei
                strSQL.AppendLine(" (H.INSU) AS INSU, ")
                strSQL.AppendLine(" (H.JUR) AS JUR, ")
                strSQL.AppendLine(" (H.KIN) AS TARGET_KIN ")

            Case enmGokeiType.Kousei
                strSQL.AppendLine(" (B.K_INSU) AS INSU, ")
                strSQL.AppendLine(" (B.K_JUR) AS JUR, ")
                strSQL.AppendLine(" (B.K_KIN) AS TARGET_KIN ")

            Case enmGokeiType.Zairyo
                strSQL.AppendLine(" (B.Z_INSU) AS INSU, ")
                strSQL.AppendLine(" (B.Z_JUR) AS JUR, ")
                strSQL.AppendLine(" (B.Z_KIN) AS TARGET_KIN ")

            Case enmGokeiType.Nyuko
                strSQL.AppendLine(" (B.N_INSU) AS INSU, ")
                strSQL.AppendLine(" (B.N_JUR) AS JUR, ")
                strSQL.AppendLine(" (B.N_KIN) AS TARGET_KIN ")
        End Select

        strSQL.AppendLine("FROM ")

        ' The join text must match GokeiType, and both calls receive the same Joken. Detail-based
        ' measures reference B, which exists only when the join was built for a non-Kansei type.
        strSQL.Append(MakeJoinTblSQL(PI_Joken))

        'WHERE句以下を作成'
        strSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))

        strSQL.AppendLine(" H.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        strSQL.AppendLine(") AS A ")
        strSQL.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' Sorting by the key codes keeps rows that share KEY1, and KEY1 with KEY2, next to each
        ' other. SetOtherValue detects group boundaries by comparing adjacent rows, so it depends
        ' on this order.
        strSQL.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSQL.ToString

    End Function

    'その他の項目をデータテーブルにセットする'
    Private Function SetOtherValue( _
            ByRef PI_Joken As Joken, _
            ByRef PO_dt As DataTable, _
            ByRef PO_ErrMsg As String) As Integer

        ' Three accumulators fill in one pass. GKey2 covers the current KEY1+KEY2 group, GKey1 the
        ' current KEY1 group, and Total the whole table.
        Dim RowTarget As DataRow
        Dim Total As GoukeiStruct
        Dim GKey1 As GoukeiStruct
        Dim GKey2 As GoukeiStruct

        'とりあえずエラー'
        SetOtherValue = -255

        Try
            'キー変わりの値を設定 '

            Total = New GoukeiStruct ' 総合計用 '
            Total.Initialize("", "", "", "", "", "")

            GKey1 = New GoukeiStruct ' キー1の計用 '
            GKey2 = New GoukeiStruct ' キー2の計用 '
            GKey1.Initialize("", "", "", "", "", "")
            GKey2.Initialize("", "", "", "", "", "")

            'ループカウンタ'
            Dim intLp As Integer

            'データテーブルをループしながらセットする'
            intLp = 0
            ' Rows.Count is read again on each pass because subtotal rows are inserted inside the
            ' loop.
            Do While intLp < PO_dt.Rows.Count

                RowTarget = PO_dt.Rows(intLp)

                'キー項目を表示用に編集する'
                Dim intKeyCnt As Integer
                For intKeyCnt = 1 To 3
                    If PI_Joken.Key(intKeyCnt) = "伝票日付" Or _
                        PI_Joken.Key(intKeyCnt) = "完成予定日" Or _
                        PI_Joken.Key(intKeyCnt) = "開始日" Or _
                        PI_Joken.Key(intKeyCnt) = "完成日" Then

                        ' A blank date becomes a single space. Any other date text is converted by
                        ' Com06_99toDD and then formatted by Com06_DayFmt before the key
                        ' comparisons below.
                        If RowTarget("KEY" & intKeyCnt & "_CD").ToString.Trim = "" Then
                            RowTarget("KEY" & intKeyCnt & "_CD") = " "
                        Else
                            RowTarget("KEY" & intKeyCnt & "_CD") = _
                                        Com06_DayFmt(Com06_99toDD( _
                                                RowTarget("KEY" & intKeyCnt & "_CD").ToString))
                        End If
                    End If
                Next

                If PI_Joken.Key(3) <> "" Then
                    ' The KEY2 check runs before the KEY1 check. When KEY1 changes, the closing
                    ' KEY1+KEY2 subtotal is inserted first and the KEY1 subtotal after it. For
                    ' example, rows (A,x),(A,y),(B,x) gain A/x before row 2, then A/y and A before
                    ' row 3.
                    If CStr(RowTarget("KEY1_CD")) <> GKey2.Key1Cd Or CStr(RowTarget("KEY2_CD")) <> GKey2.Key2Cd Then
                        'キーがかわったので小計行を挿入'
                        If intLp <> 0 Then
                            Dim newRow As DataRow = PO_dt.NewRow
                            GKey2.SetDataRow(2, newRow)
                            ' Inserting at intLp puts the subtotal above the current row and
                            ' shifts that row down. The increment keeps intLp pointing at the same
                            ' row.
                            PO_dt.Rows.InsertAt(newRow, intLp)
                            intLp += 1
                        End If

                        ' The new group starts from the current row's codes and names. On the
                        ' first row no subtotal is inserted because there is no earlier group.
                        GKey2.Initialize(CStr(RowTarget("KEY1_CD")), CStr(RowTarget("KEY1_NM")), CStr(RowTarget("KEY2_CD")), CStr(RowTarget("KEY2_NM")), "", "")

                    End If
                    ' This is applied after the boundary check, so the current row counts toward
                    ' the group just started and not the one that was closed.
                    GKey2.SetValueFromDataRow(RowTarget)
                End If

                ' KEY1 subtotals depend only on a second key being chosen. KEY1+KEY2 subtotals
                ' above depend only on a third key.
                If PI_Joken.Key(2) <> "" Then
                    '区分キーの変わり目を見る'
                    If CStr(RowTarget("KEY1_CD")) <> GKey1.Key1Cd Then

                        'キーがかわったので小計行を挿入'
                        If intLp <> 0 Then
                            Dim newRow As DataRow = PO_dt.NewRow
                            GKey1.SetDataRow(1, newRow)
                            PO_dt.Rows.InsertAt(newRow, intLp)
                            intLp += 1
                        End If

                        GKey1.Initialize(CStr(RowTarget("KEY1_CD")), CStr(RowTarget("KEY1_NM")), "", "", "", "")

                    End If
                    GKey1.SetValueFromDataRow(RowTarget)
                End If

                '総合計'
                Total.SetValueFromDataRow(RowTarget)

                intLp += 1

                ' Progress is the current index over a row count that grows as subtotal rows are
                ' inserted.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, intLp)

                ' DoEvents lets the progress form repaint and register its cancel button. On
                ' cancel the table is left partly edited, and the result stays -255.
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Loop

            '最終データの計を追加する
            If PI_Joken.Key(3) <> "" Then
                ' The array order follows the outer SELECT: flag, the KEY1 to KEY3 codes and
                ' names, INSU, JUR, TARGET_KIN. "計" goes in the name column after the last grouped
                ' code, and these rows close the final groups that the loop never reached.
                PO_dt.Rows.Add(New Object() {1, GKey2.Key1Cd, GKey2.Key1Nm, GKey2.Key2Cd, "計", "", "", GKey2.Insu, GKey2.Jur, GKey2.Kin})
            End If
            If PI_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(New Object() {1, GKey1.Key1Cd, "計", "", "", "", "", GKey1.Insu, GKey1.Jur, GKey1.Kin})
            End If
            ' The grand total carries flag 0 like the data rows and puts its label in the KEY1_CD
            ' column.
            PO_dt.Rows.Add(New Object() {0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", Total.Insu, Total.Jur, Total.Kin})

            '正常終了'
            SetOtherValue = 0

        Catch ex As Exception
            '呼出元を取得する'
            Dim StackT As New StackTrace
            Dim StackF As StackFrame = StackT.GetFrame(0)

            'エラーメッセージをセットする'
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        StackF.GetMethod.ReflectedType.ToString & vbCrLf & _
                        StackF.GetMethod.Name

        Finally
            ' This runs for cancel and exception messages alike, including after Exit Function
            ' inside Try. The caller therefore receives a PO_ErrMsg that has already been shown to
            ' the user.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "生産明細表", _
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Module
