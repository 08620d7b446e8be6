' Builds and runs one query that reads production header rows joined with their detail lines and
' looked-up names, returning them in PO_ds. GetData first trims trailing blank rows from the
' condition's display lists. It then composes the select list, a FROM part from MakeJoinTblSQL and
' a WHERE part from MakeJokenSQL, both given the same condition object, and an ORDER BY built from
' up to three sort keys. The condition object is changed in place: its display lists are trimmed,
' and ColNm_Key/ColNm_KeyRm are filled so callers can map each sort key to a code column and a
' name column of the result.
Partial Module CellDefinitions

    Function GetData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        '=====================================================================================
        '　機能：生産データの取得処理（汎用）
        '　引数：(INPUT)  PI_Joken    : 検索条件
        '　　　：(OUTPUT) PO_ds       : 取得データを格納したデータセット
        '　　　：(OUTPUT) PO_ErrMsg   : エラーメッセージ
        '　戻値：0              = 正常
        '　　　：0以外          = エラー
        '=====================================================================================

        Dim StrSQL As New System.Text.StringBuilder
        ' Stays -255 unless the query succeeds, so every GoTo L_END and every caught exception
        ' returns -255 with PO_ErrMsg set.
        Dim iRtn As Integer = -255

        Try
            ' Cleared first so that a successful call hands back an empty message.
            PO_ErrMsg = ""

            '空の行を取り除く
            Dim i As Integer
            ' Walks the display lists from the last row backwards, removing rows that are blank in
            ' every list the LineCount uses, and stops at the first row with any name; going
            ' backwards keeps the index valid after RemoveAt. Example: LineCount 2, Hyoji_1 names
            ' A, "", "" and Hyoji_2 names "", "", "": rows 2 and 1 are removed, row 0 stops the
            ' loop, one row remains.
            If PI_Joken.Hyoji_1.Count > 0 Then
                For i = PI_Joken.Hyoji_1.Count - 1 To 0 Step -1
                    ' With one line in use, only Hyoji_1 is checked, and lists 2 to 4 are emptied
                    ' whenever a blank row is removed.
                    If PI_Joken.LineCount = 1 Then
                        If PI_Joken.Hyoji_1(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.Clear()
                            PI_Joken.Hyoji_3.Clear()
                            PI_Joken.Hyoji_4.Clear()
                        Else
                            Exit For
                        End If
                    ElseIf PI_Joken.LineCount = 2 Then
                        ' And evaluates every operand, so each checked list must have an entry at
                        ' index i; a shorter list throws, and the Catch turns that into the error
                        ' message.
                        If PI_Joken.Hyoji_1(i).JpnNm = "" And PI_Joken.Hyoji_2(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.RemoveAt(i)
                            PI_Joken.Hyoji_3.Clear()
                            PI_Joken.Hyoji_4.Clear()
                        Else
                            Exit For
                        End If
                    ElseIf PI_Joken.LineCount = 3 Then
                        If PI_Joken.Hyoji_1(i).JpnNm = "" And PI_Joken.Hyoji_2(i).JpnNm = "" And _
                                PI_Joken.Hyoji_3(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.RemoveAt(i)
                            PI_Joken.Hyoji_3.RemoveAt(i)
                            PI_Joken.Hyoji_4.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' Any LineCount other than 1, 2 or 3, including 0, checks and trims all
                        ' four lists together.
                        If PI_Joken.Hyoji_1(i).JpnNm = "" And PI_Joken.Hyoji_2(i).JpnNm = "" And _
                                PI_Joken.Hyoji_3(i).JpnNm = "" And PI_Joken.Hyoji_4(i).JpnNm = "" Then
                            PI_Joken.Hyoji_1.RemoveAt(i)
                            PI_Joken.Hyoji_2.RemoveAt(i)
                            PI_Joken.Hyoji_3.RemoveAt(i)
                            PI_Joken.Hyoji_4.RemoveAt(i)
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            'SQL文の編集

            StrSQL.AppendLine("SELECT ")
            StrSQL.AppendLine(" H.DATA_NO, H.DEN_NO, H.JYU_NO, H.DEN_YMD, ")
            StrSQL.AppendLine(" H.TAN_CD, H.YOTEI_YMD, H.START_YMD, H.END_YMD, ")
            StrSQL.AppendLine(" H.KANSEIHIN_CD, ")
            StrSQL.AppendLine(" H.SOUKO_CD AS HD_SOUKO_CD, ")
            StrSQL.AppendLine(" H.SUNPOU_1 AS HD_SUNPOU_1, H.SUNPOU_2 AS HD_SUNPOU_2, H.SUNPOU_3 AS HD_SUNPOU_3, H.SUNPOU_4 AS HD_SUNPOU_4, ")
            StrSQL.AppendLine(" H.TANI_JUR AS HD_TANI_JUR,")
            StrSQL.AppendLine(" H.LOT_NO AS HD_LOT_NO, H.LOT_RENBAN AS HD_LOT_RENBAN,")
            StrSQL.AppendLine(" H.INSU AS HD_INSU,H.JUR AS HD_JUR, H.SUR_TANKA AS HD_INSU_TANKA,H.JUR_TANKA AS HD_JUR_TANKA, H.KIN AS HD_KIN,")
            StrSQL.AppendLine(" H.PRD_STATE,")
            ' Status codes 0, 1 and 2 become display labels, and any other value gives an empty
            ' string; PRD_STATE_NM is the name column used for the status sort key.
            StrSQL.AppendLine(" CASE H.PRD_STATE WHEN " & CStr(0) & " THEN '未着手' WHEN " & CStr(1) & " THEN '生産中' WHEN " & CStr(2) & " THEN '完了' ELSE '' END AS PRD_STATE_NM,")
            StrSQL.AppendLine(" H.MEMO, ")
            StrSQL.AppendLine(" B.LINE_NO, B.HIN_CD, B.HIN_NM1, B.KIKAKU, ")
            StrSQL.AppendLine(" B.K_KOUSEI_INSU,B.TANI_NM, ")
            StrSQL.AppendLine(" B.LOT_NO, B.LOT_RENBAN, ")
            StrSQL.AppendLine(" B.K_SUNPOU_1, B.K_SUNPOU_2, B.K_SUNPOU_3, B.K_SUNPOU_4,B.K_TANI_JUR, ")
            StrSQL.AppendLine(" B.K_SOUKO_CD, B.K_INSU, B.K_JUR, B.K_TANKA, B.K_KIN, B.K_G_TANKA_KBN, ")
            StrSQL.AppendLine(" B.Z_SUNPOU_1, B.Z_SUNPOU_2, B.Z_SUNPOU_3, B.Z_SUNPOU_4,B.Z_TANI_JUR, ")
            StrSQL.AppendLine(" B.Z_SOUKO_CD, B.Z_INSU, B.Z_JUR, B.Z_TANKA, B.Z_KIN, B.Z_G_TANKA_KBN, ")
            StrSQL.AppendLine(" B.N_SUNPOU_1, B.N_SUNPOU_2, B.N_SUNPOU_3, B.N_SUNPOU_4,B.N_TANI_JUR, ")
            StrSQL.AppendLine(" B.N_SOUKO_CD, B.N_INSU, B.N_JUR, B.N_TANKA, B.N_KIN, B.N_G_TANKA_KBN, ")
            StrSQL.AppendLine(" B.HIN_SYU_CD, B.SIRSK_CD, B.BIKOU, ")
            ' A check value of 1 becomes a mark, and anything else, including NULL, becomes blank.
            StrSQL.AppendLine(" (CASE B.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK, ")
            ' Style 111 renders the date as yyyy/mm/dd text.
            StrSQL.AppendLine(" CONVERT(VARCHAR,B.CHG_YMD,111) AS CHG_YMD, ")
            StrSQL.AppendLine(" B.K_KIN, B.Z_KIN, B.N_KIN, ")
            ' Joins the order number and the three-digit padded order line number. Example: JYU_NO
            ' A100 with JB.LINE_NO 7 gives A100-007. A missing order line gives A100-000. An empty
            ' or NULL JYU_NO gives an empty string.
            StrSQL.AppendLine(" (CASE WHEN H.JYU_NO <> '' THEN H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) AS JYU_NO_LINE_NO, ")

            '完成品名
            StrSQL.AppendLine(" ISNULL(KanHN.HIN_NM, ' ') AS KANSEI_HIN_NM,")

            '完成品名２
            StrSQL.AppendLine(" ISNULL(KanHN.HIN_NM2, ' ') AS KANSEI_KIKAKU,")

            '完成品略名
            StrSQL.AppendLine(" ISNULL(KanHN.HIN_RM, ' ') AS KANSEI_HIN_RM,")

            '担当者名
            StrSQL.AppendLine(" ISNULL(TN.TAN_RM, ' ') AS TAN_RM,")

            '完成品　倉庫略名
            StrSQL.AppendLine(" ISNULL(KanSO.SOUKO_RM, ' ') AS HD_SOUKO_RM,")

            '上段　倉庫略名
            StrSQL.AppendLine(" ISNULL(SO_K.SOUKO_RM, ' ') AS K_SOUKO_RM,")
            '中段　倉庫略名
            StrSQL.AppendLine(" ISNULL(SO_Z.SOUKO_RM, ' ') AS Z_SOUKO_RM,")
            '下段　倉庫略名
            StrSQL.AppendLine(" ISNULL(SO_N.SOUKO_RM, ' ') AS N_SOUKO_RM,")

            '仕入先略名
            StrSQL.AppendLine(" ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM,")

            '受注数量
            StrSQL.AppendLine(" ISNULL(JB.INSU, 0) AS JYU_INSU,")
            '受注重量
            StrSQL.AppendLine(" ISNULL(JB.JUR, 0) AS JYU_JUR,")
            '受注単価
            StrSQL.AppendLine(" ISNULL(JB.TANKA, 0) AS JYU_TANKA,")
            '受注金額
            StrSQL.AppendLine(" ISNULL(JB.KIN, 0) AS JYU_KIN,")
            '納期日
            StrSQL.AppendLine(" ISNULL(JB.NOUKI_YMD, '') AS JYU_NOUKI_YMD,")
            ' Lookup names fall back to a single space, while the order quantity and amount
            ' columns above fall back to 0, so rows without a match still carry values.
            StrSQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")
            '明細商品略名、完成品カナ名
            StrSQL.AppendLine(" ISNULL(HN.HIN_RM, ' ') AS HIN_RM,")
            StrSQL.AppendLine(" ISNULL(KanHN.HIN_KM, ' ') AS HIN_KM,")
            StrSQL.AppendLine(" ISNULL(KanHN.HIN_BNR_CD1, ' ') AS HIN_BNR_CD1, ")
            ' From here on, commas lead each line, and the last select item has no trailing comma
            ' because FROM follows directly.
            StrSQL.AppendLine(" ISNULL(KanHNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1 ")
            StrSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD2, ' ') AS HIN_BNR_CD2 ")
            StrSQL.AppendLine(" ,ISNULL(KanHNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2 ")
            StrSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3 ")
            StrSQL.AppendLine(" ,ISNULL(KanHNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3 ")
            StrSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD4, ' ') AS HIN_BNR_CD4 ")
            StrSQL.AppendLine(" ,ISNULL(KanHNB4.HIN_BNR_NM, ' ') AS HIN_BNR_NM4 ")
            StrSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD5, ' ') AS HIN_BNR_CD5 ")
            StrSQL.AppendLine(" ,ISNULL(KanHNB5.HIN_BNR_NM, ' ') AS HIN_BNR_NM5 ")
            StrSQL.AppendLine(" ,ISNULL(KanHN.HIN_BNR_CD6, ' ') AS HIN_BNR_CD6 ")
            StrSQL.AppendLine(" ,ISNULL(KanHNB6.HIN_BNR_NM, ' ') AS HIN_BNR_NM6 ")


            ' The join text must define every alias used above (H, B, JB, KanHN, SO_K and the
            ' others), or the query fails.
            StrSQL.AppendLine("FROM ")

            '結合テーブルSQL文作成
            StrSQL.Append(MakeJoinTblSQL(PI_Joken))

            '条件SQL文作成
            StrSQL.Append("WHERE " & MakeJokenSQL(PI_Joken))
            ' The company condition is appended directly after MakeJokenSQL's text, so that text
            ' must be empty or end with a connector. Single quotes in the company code are doubled
            ' to keep it a single literal.
            StrSQL.AppendLine(" H.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            '並び順の編集
            StrSQL.Append("ORDER BY ")
            ' Length just after "ORDER BY " marks whether any key has been written yet, which
            ' decides if a comma is needed.
            Dim iOrdLen As Integer = StrSQL.Length
            ' Keys 1 to 3 are read, so Key, ColNm_Key and ColNm_KeyRm must have index 3. A blank
            ' key adds nothing and clears its column names. Example: keys "", 伝票No, 状況 give
            ' H.DEN_NO ASC , H.PRD_STATE ASC , H.DATA_NO ASC, B.LINE_NO ASC.
            For i = 1 To 3
                If PI_Joken.Key(i) = "" Then
                    PI_Joken.ColNm_Key(i) = ""
                    PI_Joken.ColNm_KeyRm(i) = ""
                Else
                    If StrSQL.Length > iOrdLen Then
                        StrSQL.Append(", ")
                    End If
                    ' ColNm_Key names the result's code column and ColNm_KeyRm its display column;
                    ' keys with no separate name column set both to the same column.
                    Select Case PI_Joken.Key(i)
                        Case "完成品"
                            StrSQL.Append("H.KANSEIHIN_CD ASC ")
                            PI_Joken.ColNm_Key(i) = "KANSEIHIN_CD"
                            PI_Joken.ColNm_KeyRm(i) = "KANSEI_HIN_RM"
                        Case "伝票No"
                            StrSQL.Append("H.DEN_NO ASC ")
                            PI_Joken.ColNm_Key(i) = "DEN_NO"
                            PI_Joken.ColNm_KeyRm(i) = "DEN_NO"
                        Case "受注No"
                            ' Orders by the select-list alias, which ORDER BY accepts, because the
                            ' value is computed rather than stored.
                            StrSQL.Append("JYU_NO_LINE_NO ASC ")
                            PI_Joken.ColNm_Key(i) = "JYU_NO_LINE_NO"
                            PI_Joken.ColNm_KeyRm(i) = "JYU_NO_LINE_NO"
                        Case "伝票日付"
                            StrSQL.Append("H.DEN_YMD ASC ")
                            PI_Joken.ColNm_Key(i) = "DEN_YMD"
                            PI_Joken.ColNm_KeyRm(i) = "DEN_YMD"
                        Case "状況"
                            StrSQL.Append("H.PRD_STATE ASC ")
                            PI_Joken.ColNm_Key(i) = "PRD_STATE"
                            PI_Joken.ColNm_KeyRm(i) = "PRD_STATE_NM"
                        Case "完成予定日"
                            StrSQL.Append("H.YOTEI_YMD ASC ")
                            PI_Joken.ColNm_Key(i) = "YOTEI_YMD"
                            PI_Joken.ColNm_KeyRm(i) = "YOTEI_YMD"
                        Case "開始日"
                            StrSQL.Append("H.START_YMD ASC ")
                            PI_Joken.ColNm_Key(i) = "START_YMD"
                            PI_Joken.ColNm_KeyRm(i) = "START_YMD"
                        Case "完成日"
                            StrSQL.Append("H.END_YMD ASC ")
                            PI_Joken.ColNm_Key(i) = "END_YMD"
                            PI_Joken.ColNm_KeyRm(i) = "END_YMD"
                        Case "完成品倉庫"
                            StrSQL.Append("H.SOUKO_CD ASC ")
                            ' Uses the HD_ alias because the header warehouse column is renamed in
                            ' the select list.
                            PI_Joken.ColNm_Key(i) = "HD_SOUKO_CD"
                            PI_Joken.ColNm_KeyRm(i) = "HD_SOUKO_RM"
                        Case "担当者"
                            StrSQL.Append("H.TAN_CD ASC ")
                            PI_Joken.ColNm_Key(i) = "TAN_CD"
                            PI_Joken.ColNm_KeyRm(i) = "TAN_RM"
                        Case "明細商品"
                            StrSQL.Append("B.HIN_CD ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_CD"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_RM"
                        Case "完成品カナ名"
                            StrSQL.Append("KanHN.HIN_KM ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_KM"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_KM"
                        ' These labels are "完成品" joined to captions held in FK01, so matching
                        ' depends on those captions at run time. If a caption makes a label equal
                        ' to an earlier Case, the earlier Case wins.
                        Case "完成品" & FK01.gstrHIN_BNR1
                            StrSQL.Append("KanHN.HIN_BNR_CD1 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD1"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM1"
                        Case "完成品" & FK01.gstrHIN_BNR2
                            StrSQL.Append("KanHN.HIN_BNR_CD2 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD2"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM2"
                        Case "完成品" & FK01.gstrHIN_BNR3
                            StrSQL.Append("KanHN.HIN_BNR_CD3 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD3"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM3"
                        Case "完成品" & FK01.gstrHIN_BNR4
                            StrSQL.Append("KanHN.HIN_BNR_CD4 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD4"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM4"
                        Case "完成品" & FK01.gstrHIN_BNR5
                            StrSQL.Append("KanHN.HIN_BNR_CD5 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD5"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM5"
                        Case "完成品" & FK01.gstrHIN_BNR6
                            StrSQL.Append("KanHN.HIN_BNR_CD6 ASC ")
                            PI_Joken.ColNm_Key(i) = "HIN_BNR_CD6"
                            PI_Joken.ColNm_KeyRm(i) = "HIN_BNR_NM6"
                        Case Else
                            ' An unknown key stops before the query runs, and column names for
                            ' this and later keys keep their previous values.
                            PO_ErrMsg = "並び替え項目が不正"
                            GoTo L_END
                    End Select
                End If

            Next

            ' Header number and line number always close the ordering, so rows from the same
            ' header stay together in line order; the comma is added only after an earlier key.
            If StrSQL.Length > iOrdLen Then
                StrSQL.Append(", ")
            End If
            StrSQL.AppendLine("H.DATA_NO ASC, B.LINE_NO ASC ")

            ' A negative result from ExecuteAdapter is treated as a read failure.
            If FK01.gcnnMain.ExecuteAdapter(StrSQL.ToString(), PO_ds, "") < 0 Then
                '失敗した場合
                PO_ErrMsg = "生産データの読み込みに失敗しました"
                GoTo L_END            '終了
            End If

            iRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message holds the exception text,
            ' then the declaring type and the method name, each separated by blank lines.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod.ReflectedType.ToString + vbNewLine + sf.GetMethod.Name

        End Try

' Reached after success, after each GoTo, and after the Catch, so iRtn carries the outcome.
L_END:
        Return iRtn
    End Function

End Module
