' Builds the data for a purchase-order totals report. One SQL statement groups order lines by up
' to three user-chosen keys and sums piece count, quantity and amount. The resulting table is then
' expanded in place with subtotal and grand-total rows. GetGokeiData is the entry point: when the
' delivery state is Zan it first rebuilds the per-terminal receipt work table through
' MakeWkTbl_Nyuuka, then fills the DataSet from MakeGoukeiSQL and passes its first table to
' SetOtherValue. The functions share the terminal and company codes held in globals, take their
' filter text from MakeJokenSQL, and report failure through a negative return plus the ByRef
' message string.
Option Explicit On
Imports System.Text

Partial Module MDL_LS01_001

    ''' <summary>
    ''' Clears this terminal's and company's rows from WLS01_HATTYU_NYUUKA, then refills it with one
    ''' row per order number and line sequence, summing the five receipt columns from
    ''' D23_HTU_NYUUKA. The delete must run first, or rows from an earlier run would remain beside
    ''' the new ones. Returns 0 on success; every failure path, including an exception, leaves -255
    ''' and fills PO_ErrMsg.
    ''' </summary>
    Public Function MakeWkTbl_Nyuuka(ByRef PI_Joken As Joken, _
                                 ByRef PO_ErrMsg As String) As Integer
        ''**************************************************************
        ''*　機能：発注入荷のWkTブルにデータを作成する。　
        ''*
        ''*　引数：IO_Joken     ：条件Struct
        ''* 　　：PO_ErrMsg    ：エラーメッセージ（スルー引数）
        ''*　戻値：0=正常, -1=関数失敗, -2=SQL失敗, -3=データなし
        ''*　備考：
        ''*
        ''**************************************************************
        Dim sb As New StringBuilder()
        ' Only the last statement in the Try sets 0, so Exit Try and the Catch both return -255.
        MakeWkTbl_Nyuuka = -255

        Try
            PO_ErrMsg = ""

            ' Scoped by terminal and company, so work rows of other terminals are untouched.
            sb.AppendLine("DELETE FROM WLS01_HATTYU_NYUUKA WHERE")
            sb.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            sb.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' A negative result from RunSql counts as failure, and the insert is then skipped.
            If FK01.gcnnMain.RunSql(sb.ToString, 0) < 0 Then
                PO_ErrMsg = "発注入荷集計ワークの削除に失敗しました"
                Exit Try
            End If

            ' Empties the builder so the INSERT text does not start with the DELETE still in it.
            sb.Length = 0

            sb.AppendLine("INSERT INTO WLS01_HATTYU_NYUUKA (")
            sb.AppendLine(" TANID, KAISYA_CD, ")
            sb.AppendLine(" HDATA_NO, ")
            sb.AppendLine(" HMEI_SEQ, ")
            sb.AppendLine(" SIR_SUR, ")
            sb.AppendLine(" SIR_INSU, ")
            sb.AppendLine(" SIR_JUR, ")
            sb.AppendLine(" SIR_NAGASA, ")
            sb.AppendLine(" SIR_KIN ")
            sb.AppendLine(" ) ")
            sb.AppendLine(" SELECT ")
            ' Terminal and company are written as literals, so the inserted rows carry the same
            ' scope that the DELETE cleared.
            sb.AppendLine(" '" & gstrTanmatu & "', ")
            sb.AppendLine(" '" & gstrKaiCd & "', ")
            sb.AppendLine(" HS.HDATA_NO, ")
            sb.AppendLine(" HS.HMEI_SEQ, ")
            sb.AppendLine(" SUM(HS.SIR_SUR), ")
            sb.AppendLine(" SUM(HS.SIR_INSU), ")
            sb.AppendLine(" SUM(HS.SIR_JUR), ")
            sb.AppendLine(" SUM(HS.SIR_NAGASA), ")
            sb.AppendLine(" SUM(HS.SIR_KIN) ")
            sb.AppendLine("FROM")
            sb.AppendLine("D23_HTU_NYUUKA AS HS ")
            ' INNER joins drop receipts whose line, header, supplier or slip type is absent. Item,
            ' item kind and supplier staff are LEFT joins, so receipts still count when those are
            ' absent.
            sb.AppendLine("INNER JOIN D22_HTU_BD AS HB ON " & _
                       " HB.HDATA_NO = HS.HDATA_NO AND " & _
                       " HB.HMEI_SEQ = HS.HMEI_SEQ AND " & _
                       " HB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sb.AppendLine("INNER JOIN D21_HTU_HD AS HH ON " & _
                       " HH.HDATA_NO = HB.HDATA_NO AND " & _
                       " HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sb.AppendLine("INNER JOIN M42_SIRSK AS SK ON " & _
                        " SK.SIRSK_CD = HH.SIRSK_CD AND " & _
                        "SK.KAISYA_CD = HH.KAISYA_CD ")
            sb.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                        " DN.DENKU_CD = HB.DENKU_CD AND " & _
                        "DN.KAISYA_CD = HB.KAISYA_CD ")
            sb.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                        " HN.HIN_CD = HB.HIN_CD AND " & _
                        "HN.KAISYA_CD = HB.KAISYA_CD ")
            sb.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                        " KS.KOUSYU_CD = HN.KOUSYU_CD AND " & _
                        "KS.KAISYA_CD = HN.KAISYA_CD ")
            ''---------------------------------ADD START
            sb.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")
            ''---------------------------------ADD E N D
            sb.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            ' MakeJokenSQL's text sits directly between WHERE and this company condition, with no
            ' connector added here, so the fragment has to end ready for one more condition.
            sb.AppendLine(" HS.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            sb.AppendLine("GROUP BY HS.HDATA_NO, HS.HMEI_SEQ ")

            If FK01.gcnnMain.RunSql(sb.ToString, 0) < 0 Then
                PO_ErrMsg = "発注入荷集計ワークの更新に失敗しました"
                Exit Try
            End If


            '正常終了
            MakeWkTbl_Nyuuka = 0

        Catch ex As Exception

            ' A StackTrace built inside the Catch has this function as frame 0, so the message
            ' gets the exception text followed by the module type and the method name.
            Dim st = New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                         & vbCrLf & st.GetFrame(0).GetMethod.Name

        End Try
    End Function

    ''' <summary>
    ''' Fills PO_ds with the grouped rows and, if any came back, adds subtotal and total rows. An
    ''' empty result still returns 0, with an empty first table and no total row. Any failure
    ''' returns -255 with PO_ErrMsg set by the failing step.
    ''' </summary>
    Public Function GetGokeiData(ByRef PI_Joken As Joken, _
                                ByRef PO_ds As DataSet, _
                                ByRef PO_ErrMsg As String) As Integer
        ''**************************************************************
        ''*　機能：発注データから発注明細表のデータを作成する。　
        ''*
        ''*　引数：IO_Joken     ：条件Struct
        ''* 　　：PO_ds        ：データセット受渡し（データセット）
        ''* 　　：PO_ErrMsg    ：エラーメッセージ（スルー引数）
        ''*　戻値：0=正常, -1=関数失敗, -2=SQL失敗, -3=データなし
        ''*　備考：
        ''*
        ''**************************************************************

        GetGokeiData = -255    ''エラーで初期化

        Try
            PO_ErrMsg = ""

            '帳票ワークにデータが存在しない場合に作成
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                ' In the Zan state the work table is rebuilt on every call; a failure ends here
                ' with the message MakeWkTbl_Nyuuka set.
                If MakeWkTbl_Nyuuka(PI_Joken, PO_ErrMsg) < 0 Then Exit Try
            End If

            'データ取得
            If FK01.gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "発注データの読み込みに失敗しました"
                Exit Try
            End If

            '集計データ作成
            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' Changes PO_ds.Tables(0) in place and shows its own message box on error or
                ' cancel.
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then Exit Try
            End If

            '正常終了
            GetGokeiData = 0

        Catch ex As Exception

            Dim st = New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                         & vbCrLf & st.GetFrame(0).GetMethod.Name

        End Try
    End Function


    ''' <summary>
    ''' The inner query is a UNION ALL of two branches built the same way. The first takes lines
    ''' whose item code is not ZEIKIN, the second only those that are, and the outer GROUP BY merges
    ''' both. The aliases HH, HB, SK, SO, HN, CS, TN and HNB1 to HNB3 are not joined here and must
    ''' come from the MakeJoinTblSQL text.
    ''' </summary>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String
        ''**************************************************************
        ''*　機能：集計データを抽出するＳＱＬを生成する。
        ''*
        ''*　引数：IO_Joken         ：条件Struct
        ''*　戻値：正常：ＳＱＬ文字列
        ''*　備考：
        ''*
        ''**************************************************************
        Dim sb As New StringBuilder()
        Dim intLoopCnt As Integer
        Dim kType As String      '区分タイプ 
        Dim value As String
        Dim key As String

        'TYPEⅠ
        sb.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        ' KEY_KEI_FL is 0 on every data row. SetOtherValue adds rows as plain object arrays that
        ' follow this column order, so it must not change.
        sb.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        sb.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR,  SUM(A.TARGET_KIN) AS TARGET_KIN ")
        sb.AppendLine("FROM ")
        sb.AppendLine("((SELECT ")

        ' Example: keys 仕入先, 商品 and an empty third give HH.SIRSK_CD with the supplier short name,
        ' HB.HIN_CD with the item name, and ' ' for both KEY3 columns, so the third level
        ' collapses into one bucket.
        For intLoopCnt = 1 To 3
            kType = ""
            value = ""

            key = PI_Joken.Key(intLoopCnt)

            ' Fixed labels are checked first, so an FK01.gstrHIN_BNR label equal to a fixed label
            ' gets the fixed mapping. Dates, order number and kana name give ' ' as the name.
            Select Case key

                Case "発注日"
                    kType = "HH.DEN_YMD"
                    value = ""

                Case "納期", "明細納期"
                    ' Both delivery-date labels follow the same flag: the header NOUKI_YMD when it
                    ' is False, otherwise the line NOUKI_YMD.
                    If gkinoHTU_USE_NOUKIMEISAI = False Then
                        kType = "HH.NOUKI_YMD"
                        value = ""
                    Else
                        kType = "HB.NOUKI_YMD"
                        value = ""
                    End If

                Case "仕入先"
                    kType = "HH.SIRSK_CD"
                    value = "IsNull(SK.SIRSK_RM, ' ')"

                Case "倉庫"
                    kType = "HB.SOUKO_CD"
                    value = "IsNull(SO.SOUKO_RM, ' ')"

                Case "商品"
                    kType = "HB.HIN_CD"
                    value = "IsNull(HN.HIN_RM, ' ')"

                Case "直送先"
                    kType = "HH.CHOKUSO_CD"
                    value = "IsNull(CS.CHOKUSO_RM, ' ')"

                Case "発注No"
                    kType = "HH.HTU_NO"
                    value = ""

                Case "担当者名"
                    kType = "HH.TAN_CD"
                    value = "IsNull(TN.TAN_RM, ' ')"

                Case "商品カナ名"
                    kType = "IsNull(HN.HIN_KM, ' ')"
                    value = ""

                Case FK01.gstrHIN_BNR1
                    kType = "IsNull(HN.HIN_BNR_CD1, ' ')"
                    value = "IsNull(HNB1.HIN_BNR_NM, ' ')"

                Case FK01.gstrHIN_BNR2
                    kType = "IsNull(HN.HIN_BNR_CD2, ' ')"
                    value = "IsNull(HNB2.HIN_BNR_NM, ' ')"

                Case FK01.gstrHIN_BNR3
                    kType = "IsNull(HN.HIN_BNR_CD3, ' ')"
                    value = "IsNull(HNB3.HIN_BNR_NM, ' ')"

                ' Unrecognised keys produce the constant ' ', so they never split a group.
                Case Else
                    kType = ""
                    value = ""

            End Select

            'ｷｰをセット
            If kType = "" Then
                ' Each key column ends with a comma because the quantity columns always follow the
                ' third key.
                sb.Append(" ' ' AS KEY" & intLoopCnt & "_CD, ")
            Else
                sb.Append(" " & kType & " AS KEY" & intLoopCnt & "_CD, ")
            End If
            If value = "" Then
                sb.AppendLine(" ' ' AS KEY" & intLoopCnt & "_NM, ")
            Else
                sb.AppendLine(" " & value & " AS KEY" & intLoopCnt & "_NM, ")
            End If
        Next

        sb.AppendLine(" (HB.INSU) AS INSU, (HB.JUR) AS JUR, ")

        ' Without tax the amount is ZEIOFF. With tax and the Gyou method it is ZEIOFF plus ZEI.
        ' With any other method it is HB.KIN when TAX_PROC_FL is 2, else ZEIOFF plus IKKATUZEI.
        If PI_Joken.ZeiKomi = True Then
            If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                sb.AppendLine(" (HB.ZEIOFF + HB.ZEI) AS TARGET_KIN ")
            Else
                ''-------------------------------------------------ADD START
                sb.AppendLine("CASE HH.TAX_PROC_FL WHEN " & 2 & " THEN HB.KIN ELSE (HB.ZEIOFF+HB.IKKATUZEI) END AS TARGET_KIN ")
                ''-------------------------------------------------ADD E N D
            End If
        Else
            sb.AppendLine(" (HB.ZEIOFF) AS TARGET_KIN ")
        End If

        sb.AppendLine("FROM ")
        ' No separator is added after the join text, so MakeJoinTblSQL must end with one before
        ' WHERE.
        sb.Append(MakeJoinTblSQL(PI_Joken))              'FROM ジョイン句
        sb.Append("WHERE " & MakeJokenSQL(PI_Joken))     'Where 句

        If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
            ' The enum is concatenated as its numeric value. This condition, or the company
            ' condition when all kinds are selected, completes the AND left open by MakeJokenSQL.
            sb.AppendLine("HH.KAKOU_FL = " & PI_Joken.KakouKbn & " AND ")
        End If

        sb.AppendLine(" HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ''税込項目は税区分、送り状発行区分にかかわらず、除外する
        sb.AppendLine(" AND HB.HIN_CD <> 'ZEIKIN'")

        '＊＊２つ目のＳＱＬ（ここまで）＊＊

        sb.AppendLine(" )UNION ALL(")

        sb.AppendLine("SELECT ")

        ' Must stay identical to the first loop, so that both UNION ALL branches yield the same
        ' columns in the same order.
        For intLoopCnt = 1 To 3
            kType = ""
            value = ""

            key = PI_Joken.Key(intLoopCnt)

            Select Case key
                Case "発注日"
                    kType = "HH.DEN_YMD"
                    value = ""
                Case "納期", "明細納期"
                    If gkinoHTU_USE_NOUKIMEISAI = False Then
                        kType = "HH.NOUKI_YMD"
                        value = ""
                    Else
                        kType = "HB.NOUKI_YMD"
                        value = ""
                    End If
                Case "仕入先"
                    kType = "HH.SIRSK_CD"
                    value = "IsNull(SK.SIRSK_RM, ' ')"
                Case "倉庫"
                    kType = "HB.SOUKO_CD"
                    value = "IsNull(SO.SOUKO_RM, ' ')"
                Case "商品"
                    kType = "HB.HIN_CD"
                    value = "IsNull(HN.HIN_RM, ' ')"
                Case "直送先"
                    kType = "HH.CHOKUSO_CD"
                    value = "IsNull(CS.CHOKUSO_RM, ' ')"
                Case "発注No"
                    kType = "HH.HTU_NO"
                    value = ""
                Case "担当者名"
                    kType = "HH.TAN_CD"
                    value = "IsNull(TN.TAN_RM, ' ')"
                Case "商品カナ名"
                    kType = "IsNull(HN.HIN_KM, ' ')"
                    value = ""
                Case FK01.gstrHIN_BNR1
                    kType = "IsNull(HN.HIN_BNR_CD1, ' ')"
                    value = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case FK01.gstrHIN_BNR2
                    kType = "IsNull(HN.HIN_BNR_CD2, ' ')"
                    value = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case FK01.gstrHIN_BNR3
                    kType = "IsNull(HN.HIN_BNR_CD3, ' ')"
                    value = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                Case Else
                    kType = ""
                    value = ""
            End Select

            'ｷｰをセット
            If kType = "" Then
                sb.Append(" ' ' AS KEY" & intLoopCnt & "_CD, ")
            Else
                sb.Append(" " & kType & " AS KEY" & intLoopCnt & "_CD, ")
            End If
            If value = "" Then
                sb.AppendLine(" ' ' AS KEY" & intLoopCnt & "_NM, ")
            Else
                sb.AppendLine(" " & value & " AS KEY" & intLoopCnt & "_NM, ")
            End If

        Next

        ' Tax lines are valued by the same amount rules as the first branch.
        sb.AppendLine(" (HB.INSU) AS INSU, (HB.JUR) AS JUR, ")

        If PI_Joken.ZeiKomi = True Then
            If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                sb.AppendLine(" (HB.ZEIOFF + HB.ZEI) AS TARGET_KIN ")
            Else
                ''-------------------------------------------------ADD START
                sb.AppendLine("CASE HH.TAX_PROC_FL WHEN " & 2 & " THEN HB.KIN ELSE (HB.ZEIOFF+HB.IKKATUZEI) END AS TARGET_KIN ")
                ''-------------------------------------------------ADD E N D
            End If
        Else
            sb.AppendLine(" (HB.ZEIOFF) AS TARGET_KIN ")
        End If

        sb.AppendLine("FROM ")
        sb.Append(MakeJoinTblSQL(PI_Joken))              'FROM ジョイン句
        sb.Append("WHERE " & MakeJokenSQL(PI_Joken))     'Where 句


        If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
            sb.AppendLine("HH.KAKOU_FL = " & PI_Joken.KakouKbn & " AND ")
        End If

        sb.AppendLine(" HH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' When key values match, tax lines merge into the first branch's groups. Under a supplier
        ' key a ZEIKIN line adds to that supplier's bucket; under an item key it forms its own
        ' ZEIKIN bucket.
        sb.AppendLine(" AND HB.HIN_CD = 'ZEIKIN'")
        sb.AppendLine(")) AS A ")
        ' Names are grouped too, so one code with two different names gives two rows.
        sb.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' Ordering by code keeps equal KEY1 and KEY2 values adjacent, which the control breaks in
        ' SetOtherValue depend on.
        sb.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return sb.ToString
    End Function


    ''' <summary>
    ''' Walks the grouped rows once, formatting date keys and running control breaks. When keys
    ''' change, it inserts the previous group's subtotal before the current row; at the end it
    ''' appends the last subtotals and a company total. It never clears PO_ErrMsg, so it relies on
    ''' the caller having done so.
    ''' </summary>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, _
                                   ByRef PO_dt As DataTable, _
                                   ByRef PO_ErrMsg As String) As Integer
        ''**************************************************************
        ''*　機能：取得データセットに集計行、計を設定する
        ''*　　　：また、日付をゼロサプレス形式に変更する
        ''*
        ''*　引数：IO_Joken     ：条件Struct
        ''* 　　：PO_dt      ：PO_ds.Tables（0）
        ''* 　　：PO_ErrMsg    ：エラーメッセージ（スルー引数）
        ''*　戻値：0=正常, -1=関数失敗, -2=SQL失敗, -3=データなし
        ''*　備考：
        ''*
        ''**************************************************************
        Dim dr As DataRow 'DataRow
        ' Stays -255 on an exception and on cancel.
        SetOtherValue = -255

        Try
            '前回データ格納用
            Dim Kei1 As New GoukeiStruct         'KEY1キー集計用
            ' Kei2 accumulates the current KEY1+KEY2 group, Kei1 the current KEY1 group, and DKei
            ' every data row.
            Dim Kei2 As New GoukeiStruct         'KEY2キー集計用
            Dim DKei As New GoukeiStruct         '全体計集計用

            'ヘッダー項目などを設定
            DKei.Initialize("", "", "", "", "", "")
            Kei1.Initialize("", "", "", "", "", "")
            Kei2.Initialize("", "", "", "", "", "")

            Dim lngCntRow As Integer = 0     'カレント行位置
            ' Rows.Count is re-read on each pass because inserted subtotal rows grow the table.
            While lngCntRow < PO_dt.Rows.Count

                'カレント行データを設定
                dr = PO_dt.Rows(lngCntRow)

                '-------------------------------day処理
                For i As Integer = 1 To 3
                    If PI_Joken.Key(i) = "発注日" Or _
                       PI_Joken.Key(i) = "納期" Or _
                       PI_Joken.Key(i) = "明細納期" Then

                        ' Blank date codes become a single space instead of going through the date
                        ' conversion.
                        If dr("KEY" & i & "_CD").ToString.Trim = "" Then    '0埋めの数字のみデータである場合スペース
                            dr("KEY" & i & "_CD") = " "
                        Else
                            ' Runs before the key comparisons, so Kei1 and Kei2 hold the formatted
                            ' date.
                            dr("KEY" & i & "_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(dr("KEY" & i & "_CD").ToString))
                        End If
                    End If
                Next '-----------------------------

                '--------------------------Sub集計設定
                If PI_Joken.Key(3) <> "" Then
                    ' A change in either KEY1 or KEY2 closes the current level-2 group.
                    If CStr(dr("KEY1_CD")) <> Kei2.Key1Cd Or _
                       CStr(dr("KEY2_CD")) <> Kei2.Key2Cd Then

                        '最初のデータ以外は２ブレークした時セット
                        If lngCntRow <> 0 Then
                            ' Skipped at row 0, where no group is held yet; there a key change
                            ' only reinitialises the accumulator.
                            Dim dr2 As DataRow = PO_dt.NewRow()
                            Kei2.SetDataRow(2, dr2)                 'データロウ設定
                            ' Inserting pushes dr down one place. Example: at index 5 the subtotal
                            ' takes 5 and dr moves to 6; lngCntRow becomes 6, and the later
                            ' increment moves it to 7.
                            PO_dt.Rows.InsertAt(dr2, lngCntRow)     'レコード挿入
                            lngCntRow += 1
                        End If

                        '見出し情報などを設定
                        Kei2.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")), CStr(dr("KEY2_CD")), CStr(dr("KEY2_NM")), "", "")
                    End If

                    '計集計
                    Kei2.SetValueFromDataRow(dr)
                End If


                ' Checked after level 2 on the same row, so at a KEY1 change the KEY1+KEY2
                ' subtotal lands above the KEY1 subtotal, both above dr.
                If PI_Joken.Key(2) <> "" Then
                    If CStr(dr("KEY1_CD")) <> Kei1.Key1Cd Then

                        If lngCntRow <> 0 Then
                            Dim dr2 As DataRow = PO_dt.NewRow()
                            Kei1.SetDataRow(1, dr2)
                            PO_dt.Rows.InsertAt(dr2, lngCntRow)
                            lngCntRow += 1
                        End If

                        Kei1.Initialize(CStr(dr("KEY1_CD")), CStr(dr("KEY1_NM")), "", "", "", "")
                    End If

                    Kei1.SetValueFromDataRow(dr)
                End If

                ' Inserted subtotal rows are stepped over by the index increments, so only data
                ' rows reach DKei.
                DKei.SetValueFromDataRow(dr)

                lngCntRow += 1

                '進捗状況更新
                MDL_LS01_Main.m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, lngCntRow)
                ' DoEvents lets the progress form repaint and register a cancel click. The bar's
                ' maximum is the growing row count.
                System.Windows.Forms.Application.DoEvents()

                '処理中断の場合、エラーにする
                If MDL_LS01_Main.m_frmSyori.CancelClicked = True Then
                    ' A cancel leaves the table partly processed: some subtotals inserted and no
                    ' final totals.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End While

            '最後の計前にも小計行を作成(SubTotalの場合)
            If PI_Joken.Key(3) <> "" Then
                ' Values map by column position, with flag 1 and "計" in KEY2_NM. It must be added
                ' before the level-1 row to stay above it.
                PO_dt.Rows.Add(New Object() {1, Kei2.Key1Cd, Kei2.Key1Nm, Kei2.Key2Cd, "計", "", "", Kei2.Insu, Kei2.Jur, Kei2.Kin})
            End If

            '最後の計前にも小計行を作成(SubTotalの場合)
            If PI_Joken.Key(2) <> "" Then
                ' Puts "計" in KEY1_NM and leaves all lower key columns empty.
                PO_dt.Rows.Add(New Object() {1, Kei1.Key1Cd, "計", "", "", "", "", Kei1.Insu, Kei1.Jur, Kei1.Kin})
            End If

            '合計行を追加
            PO_dt.Rows.Add(New Object() {0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", DKei.Insu, DKei.Jur, DKei.Kin})

            '正常終了
            SetOtherValue = 0

        Catch ex As Exception

            ' The Finally block also shows this message, so the user sees it even though the
            ' caller receives it too.
            Dim st = New System.Diagnostics.StackTrace
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString _
                         & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally

            'エラーがある場合、メッセージ
            If PO_ErrMsg <> "" Then System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        End Try
    End Function

End Module
