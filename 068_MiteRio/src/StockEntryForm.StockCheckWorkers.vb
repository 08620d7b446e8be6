' Checks whether a stock entry would push a product, size or lot below its minimum, and drives the
' save and the external-program steps around it. ZaikoCheck combines minimum-stock settings,
' database stock that excludes this slip, and the quantities in the on-screen spread rows, and
' caches the keys it has seen in m_ZaikoChecked and m_ZaikoChecked_Lot. UpdateBdList numbers new
' detail lines and asks for confirmation when a used lot's unit price changed. bgwKousin runs
' insert, update or delete off the UI thread, and its completion handler reports m_BgKousin and
' calls SubAfterKousinBtn. bgwKick starts an external executable and holds m_BgKick flags while it
' runs.
Imports System.ComponentModel

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '実行時書き換えの起こらない共通変数

    '実行時書き換えの起こる共通変数

    '在庫チェックを何回もせず、不要な処理を呼ばないようにするために保持するデータ

    '--------------------------------------------------
    '在庫を取得してチェックする
    ' 
    ' * 最低在庫員数を下回る場合は、エラーを返す
    '   →引数：PO_ErrMsg  に メッセージを返し、　
    '         関数の戻り値を 100 で返す
    '
    ' * I/Fのエラーの場合、エラーを返す
    '   →引数：PO_ErrMsg  に エラーメッセージを返し、　
    '         関数の戻り値を 0未満で返す
    ' 
    ' 戻り値     >0:最低在庫を下回る
    '            =0:OK
    '            <0:DBまたはI/Fエラー
    '--------------------------------------------------
    Private Function ZaikoCheck( _
                          ByVal PI_SoukoCd As String, _
                          ByVal PI_SoukoRm As String, _
                          ByVal PI_HinCd As String, _
                          ByVal PI_Sunpou1 As Decimal, _
                          ByVal PI_Sunpou2 As Decimal, _
                          ByVal PI_Sunpou3 As Decimal, _
                          ByVal PI_Sunpou4 As Decimal, _
                          ByVal PI_LotRenban As Integer, _
                          ByRef PO_ErrMsg As String _
                         ) As Integer

        ' L_RTN starts at -255, so every exit by GoTo without an explicit assignment, including a
        ' failed lookup, returns -255. The result is 0 for a cached or passing key, 100 for a
        ' stock shortfall, and -255 for any failure.
        Dim L_RTN As Integer = -255
        Dim L_INT_RTN As Integer
        Dim L_DS_ZaikoData As New DataSet
        Dim L_ZaikoKeyInfo As New FK13_ZAIKO.typZaikoCalcInfo               '在庫計算用キー情報
        Dim L_SaiteiZaikoInfo As New FK13_ZAIKO.typM53SoukoHin             '商品マスタ在庫情報
        Dim L_ZaikoInfo As New FK13_ZAIKO.typZaikoCalcInfo                  '在庫情報（実在庫数、有効在庫数を返却します）

        Dim i As Integer
        Dim L_IDX_NO_SAITEI_ZAIKO As Boolean = False

        Dim L_LOT_ZAIKO_INSU As Decimal
        Dim L_LOT_ZAIKO_JUR As Decimal

        Dim L_Target_Row_LotRenban As Integer = 0

        Try
            PO_ErrMsg = ""
            ' Both key structures carry the same warehouse, product and four size values.
            ' L_ZaikoKeyInfo drives the stock calculation and the cache, and L_SaiteiZaikoInfo
            ' drives the minimum-stock lookup.
            L_ZaikoKeyInfo.Initialize()

            '内部表示用倉庫にて在庫チェックを行う
            L_ZaikoKeyInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            L_ZaikoKeyInfo.Soukoinfo.SOUKO_CD = PI_SoukoCd.Trim
            L_ZaikoKeyInfo.HIN_CD = PI_HinCd.Trim
            L_ZaikoKeyInfo.SUNPOU_1 = PI_Sunpou1
            L_ZaikoKeyInfo.SUNPOU_2 = PI_Sunpou2
            L_ZaikoKeyInfo.SUNPOU_3 = PI_Sunpou3
            L_ZaikoKeyInfo.SUNPOU_4 = PI_Sunpou4

            '自分自身の伝票は計算から除外する必要がある
            L_ZaikoKeyInfo.JOGAI_DEN_BNR_CD = "7"
            ' Excluding the stored version of this slip (category "7", its DATA_NO) from the
            ' calculation lets the spread loop below add the on-screen quantities without counting
            ' the slip twice.
            L_ZaikoKeyInfo.JOGAI_NSK_DATA_NO = m_Target.DATA_NO

            '実在庫がマイナスの場合もそのまま表示する
            L_ZaikoKeyInfo.ZaikoUnderZeroDisp = True

            L_SaiteiZaikoInfo.SOUKO_CD = PI_SoukoCd.Trim
            L_SaiteiZaikoInfo.HIN_CD = PI_HinCd.Trim
            L_SaiteiZaikoInfo.SUNPOU_1 = PI_Sunpou1
            L_SaiteiZaikoInfo.SUNPOU_2 = PI_Sunpou2
            L_SaiteiZaikoInfo.SUNPOU_3 = PI_Sunpou3
            L_SaiteiZaikoInfo.SUNPOU_4 = PI_Sunpou4

            ' チェック済みの配列内を検索
            For i = 1 To m_ZaikoChecked.Length - 1
                ' The search starts at index 1, so slot 0 is never used as a key. The array must
                ' already exist, or .Length throws and the catch returns -255. A match on
                ' warehouse, product and all four sizes returns 0 at once, before the lot cache is
                ' looked at.
                If m_ZaikoChecked(i).SOUKO_CD = L_ZaikoKeyInfo.Soukoinfo.SOUKO_CD AndAlso _
                       m_ZaikoChecked(i).HIN_CD = L_ZaikoKeyInfo.HIN_CD AndAlso _
                       m_ZaikoChecked(i).SUNPOU_1 = L_ZaikoKeyInfo.SUNPOU_1 AndAlso _
                       m_ZaikoChecked(i).SUNPOU_2 = L_ZaikoKeyInfo.SUNPOU_2 AndAlso _
                       m_ZaikoChecked(i).SUNPOU_3 = L_ZaikoKeyInfo.SUNPOU_3 AndAlso _
                       m_ZaikoChecked(i).SUNPOU_4 = L_ZaikoKeyInfo.SUNPOU_4 Then
                    L_RTN = 0
                    GoTo Zaiko_Proc_End
                End If

            Next

            ' 未チェックなら、配列に保持する
            i = m_ZaikoChecked.Length
            ' The key is recorded before any stock is read. A later call with the same key in the
            ' same cache lifetime returns 0, even if this call ends in 100 or -255.
            ReDim Preserve m_ZaikoChecked(i)
            With m_ZaikoChecked(i)
                .SOUKO_CD = L_ZaikoKeyInfo.Soukoinfo.SOUKO_CD
                .SOUKO_RM = L_ZaikoKeyInfo.Soukoinfo.SOUKO_RM
                .HIN_CD = L_ZaikoKeyInfo.HIN_CD
                .SUNPOU_1 = L_ZaikoKeyInfo.SUNPOU_1
                .SUNPOU_2 = L_ZaikoKeyInfo.SUNPOU_2
                .SUNPOU_3 = L_ZaikoKeyInfo.SUNPOU_3
                .SUNPOU_4 = L_ZaikoKeyInfo.SUNPOU_4
            End With


            'LOTの最低在庫は出荷とは扱いが異なり、ロットの持数に対する比較だけが必要となるため、出荷登録では配列に保持した最低在庫チェックは行わない
            '未チェックのLOTならば、配列に保持する
            For i = 1 To m_ZaikoChecked_Lot.Length - 1
                ' A lot already seen returns 0. Because a lot number of 0 is never stored below, a
                ' zero lot never matches here.
                If m_ZaikoChecked_Lot(i).LOT_RENBAN = PI_LotRenban Then
                    L_RTN = 0
                    GoTo Zaiko_Proc_End
                End If
            Next

            ' Only a real lot number is cached. A zero lot number means the line has no lot and
            ' skips every lot step below.
            If PI_LotRenban <> 0 Then
                i = m_ZaikoChecked_Lot.Length
                ReDim Preserve m_ZaikoChecked_Lot(i)
                With m_ZaikoChecked_Lot(i)
                    .LOT_RENBAN = PI_LotRenban
                End With
            End If

            '-----------------------------------------------------
            '  最低在庫員数等の取得
            '-----------------------------------------------------
            L_DS_ZaikoData = New DataSet
            ' A result of 15 means no minimum-stock record exists. The check then continues, and
            ' the warning text later says "below 0" instead of "below minimum". Any other nonzero
            ' result ends with -255, and the callee's message is left in PO_ErrMsg.
            L_INT_RTN = FK13_ZAIKO.GetSaiteiSaidaiZaiko(L_SaiteiZaikoInfo, PO_ErrMsg)
            If L_INT_RTN <> 0 Then
                '戻り値15（最適在庫マスタにレコードなし）はエラーとしない
                If L_INT_RTN = 15 Then
                    L_IDX_NO_SAITEI_ZAIKO = True
                Else
                    GoTo Zaiko_Proc_End
                End If
            End If

            '-----------------------------------------------------
            ' 在庫計算を行う
            '-----------------------------------------------------
            L_DS_ZaikoData = New DataSet
            ' Only a negative result aborts. Zero or a positive result carries on with whatever
            ' tables the DataSet holds.
            L_INT_RTN = FK13_ZAIKO.GetZaikoData(L_ZaikoKeyInfo, L_DS_ZaikoData, PO_ErrMsg, True)
            If (L_INT_RTN < 0) Then GoTo Zaiko_Proc_End

            '-----------------------------------------------------
            ' L_ZaikoInfo に数値をセットしおいて、最後に計算を行う
            '-----------------------------------------------------
            L_ZaikoInfo.Initialize()

            '取得したデータを L_ZaikoInfo に集計する
            If L_DS_ZaikoData.Tables.Count <> 0 Then
                Dim m_i As Integer
                Dim row As DataRow
                ' The actual and effective quantities of all rows in the first table are summed.
                ' Each row overwrites the key fields, so the last row's warehouse, product and
                ' sizes remain. With no tables, every total stays at its Initialize value.
                With L_DS_ZaikoData.Tables(0)
                    ' 値をセットする
                    For m_i = 0 To .Rows.Count - 1
                        row = .Rows(m_i)
                        L_ZaikoInfo.Soukoinfo.SOUKO_CD = CType(row.Item("SOUKO_CD"), String).Trim
                        L_ZaikoInfo.HIN_CD = CType(row.Item("HIN_CD"), String).Trim
                        L_ZaikoInfo.SUNPOU_1 = CType(row.Item("SUNPOU_1"), Decimal)
                        L_ZaikoInfo.SUNPOU_2 = CType(row.Item("SUNPOU_2"), Decimal)
                        L_ZaikoInfo.SUNPOU_3 = CType(row.Item("SUNPOU_3"), Decimal)
                        L_ZaikoInfo.SUNPOU_4 = CType(row.Item("SUNPOU_4"), Decimal)
                        L_ZaikoInfo.JITU_INSU += CType(row.Item("JITU_INSU"), Decimal)
                        L_ZaikoInfo.JITU_JUR += CType(row.Item("JITU_JUR"), Decimal)
                        L_ZaikoInfo.YUKO_INSU += CType(row.Item("YUKO_INSU"), Decimal)
                        L_ZaikoInfo.YUKO_JUR += CType(row.Item("YUKO_JUR"), Decimal)
                    Next
                End With
            End If

            If PI_LotRenban <> 0 Then

                L_DS_ZaikoData = New DataSet
                ' Returns the lot's on-hand count and weight without this slip (category "7",
                ' DATA_NO), so the lot's rows on screen can be added back below.
                L_INT_RTN = FK13Lot.GetOneLotZaiko(PI_LotRenban, L_LOT_ZAIKO_INSU, L_LOT_ZAIKO_JUR, PO_ErrMsg, "7", m_Target.DATA_NO)
                If L_INT_RTN < 0 Then GoTo Zaiko_Proc_End

            End If


            '------------------------------------------------------------
            ' SPREADにロット対象行がある場合は、該当するロットの対象行数量を算出する
            '------------------------------------------------------------
            Dim L_LastRow As Integer = spd1_Main.RowCount - 1
            Dim L_ROW_S As Integer         'Spread行

            Dim L_LOT_JITU_INSU As Decimal     'ロット対象行員数
            Dim L_LOT_JITU_JUR As Decimal      'ロット対象行重量


            '行追加可能な場合、最終行を処理対象外とする(正式な在庫数が求まっていないため）
            If m_GamenKyoka.RowAdd Then
                ' Each detail occupies DanSuu spread rows. When rows can be added, the trailing
                ' entry block is dropped. Example: RowCount 6 and DanSuu 2 give L_LastRow 5, then
                ' 3. The loop visits starts 0 and 2, and skips rows 4–5.
                L_LastRow -= m_SpdInfo.DanSuu
            End If

            L_LOT_JITU_INSU = 0
            L_LOT_JITU_JUR = 0

            With m_SpdInfo
                ' L_ROW_S is the first spread row of each detail block. Each field's .Dan offset
                ' within the block and its .Retu column locate the cell.
                For L_ROW_S = 0 To (L_LastRow - .DanSuu + 1) Step .DanSuu

                    Dim L_INT_Value1 As Integer
                    Dim L_INT_Value2 As Integer
                    Dim L_BOL_Chk As Boolean
                    Dim L_STR_D41_Den_CodeBr As String     '伝票区分
                    Dim L_STR_D41_Hin_Cd As String    '商品コード
                    Dim L_STR_D41_Sunpou1 As Decimal      '寸法１
                    Dim L_STR_D41_Sunpou2 As Decimal      '寸法２
                    Dim L_STR_D41_Sunpou3 As Decimal      '寸法３
                    Dim L_STR_D41_Sunpou4 As Decimal      '寸法４
                    Dim L_DEC_D41_UUR_TANI_IN_SU As Decimal    '員数
                    Dim L_DEC_D41_UUR_TANI_IN_JUR As Decimal    '重量

                    L_DEC_D41_UUR_TANI_IN_SU = 0
                    L_DEC_D41_UUR_TANI_IN_JUR = 0

                    L_INT_Value1 = SpdComm.GetCellValue_Integer(spd1_Main, L_ROW_S + .Fld(29).Dan, .Fld(29).Retu)
                    L_INT_Value2 = SpdComm.GetCellValue_Integer(spd1_Main, L_ROW_S + .Fld(30).Dan, .Fld(30).Retu)
                    L_BOL_Chk = SpdComm.GetCellValue_Boolean(spd1_Main, L_ROW_S + .Fld(0).Dan, .Fld(0).Retu)
                    L_STR_D41_Den_CodeBr = SpdComm.GetCellValue_String(spd1_Main, L_ROW_S + .Fld(31).Dan, .Fld(31).Retu)
                    L_STR_D41_Hin_Cd = SpdComm.GetCellValue_String(spd1_Main, L_ROW_S + .Fld(4).Dan, .Fld(4).Retu)
                    L_STR_D41_Sunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(7).Dan, .Fld(7).Retu)
                    L_STR_D41_Sunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(8).Dan, .Fld(8).Retu)
                    L_STR_D41_Sunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(9).Dan, .Fld(9).Retu)
                    L_STR_D41_Sunpou4 = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(10).Dan, .Fld(10).Retu)

                    ' Code "711" (receipt) adds the quantity and weight. Every other slip code
                    ' subtracts them. Example: 5 pieces on a "712" row count as -5.
                    If L_STR_D41_Den_CodeBr = "711" Then
                        '入庫
                        L_DEC_D41_UUR_TANI_IN_SU = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(15).Dan, .Fld(15).Retu)
                    Else
                        L_DEC_D41_UUR_TANI_IN_SU = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(15).Dan, .Fld(15).Retu) * -1
                    End If

                    If L_STR_D41_Den_CodeBr = "711" Then
                        '入庫
                        L_DEC_D41_UUR_TANI_IN_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(17).Dan, .Fld(17).Retu)
                    Else
                        L_DEC_D41_UUR_TANI_IN_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, L_ROW_S + .Fld(17).Dan, .Fld(17).Retu) * -1
                    End If

                    If PI_LotRenban <> 0 Then
                        ' Lot totals take every row with the same lot number, whatever the state
                        ' of the field-0 checkbox and whatever the product. The product totals
                        ' below skip checked rows.
                        L_Target_Row_LotRenban = SpdComm.GetCellValue_Integer(spd1_Main, L_ROW_S + .Fld(3).Dan, .Fld(3).Retu)
                        If PI_LotRenban = L_Target_Row_LotRenban Then
                            L_LOT_JITU_INSU += L_DEC_D41_UUR_TANI_IN_SU
                            L_LOT_JITU_JUR += L_DEC_D41_UUR_TANI_IN_JUR
                        End If
                    End If

                    '同じ商品・寸法の行の数量を実在庫に加える
                    If Not L_BOL_Chk AndAlso L_ZaikoKeyInfo.HIN_CD = L_STR_D41_Hin_Cd AndAlso _
                            L_ZaikoKeyInfo.SUNPOU_1 = L_STR_D41_Sunpou1 AndAlso _
                            L_ZaikoKeyInfo.SUNPOU_2 = L_STR_D41_Sunpou2 AndAlso _
                            L_ZaikoKeyInfo.SUNPOU_3 = L_STR_D41_Sunpou3 AndAlso _
                            L_ZaikoKeyInfo.SUNPOU_4 = L_STR_D41_Sunpou4 Then
                        ' Only codes 710 to 713 change the actual totals. Rows with other codes
                        ' and the same product and sizes are ignored here.
                        If L_STR_D41_Den_CodeBr = "712" OrElse L_STR_D41_Den_CodeBr = "711" OrElse _
                                L_STR_D41_Den_CodeBr = "710" OrElse L_STR_D41_Den_CodeBr = "713" Then
                            L_ZaikoInfo.JITU_INSU += L_DEC_D41_UUR_TANI_IN_SU
                            L_ZaikoInfo.JITU_JUR += L_DEC_D41_UUR_TANI_IN_JUR
                        End If
                    End If
                Next

            End With
            ' The final actual total, including the screen rows, is added onto the summed
            ' effective total. Example: database actual 10 and effective 8, plus one "711" row of
            ' 5, give actual 15 and effective 8 + 15 = 23.
            L_ZaikoInfo.YUKO_INSU += L_ZaikoInfo.JITU_INSU
            L_ZaikoInfo.YUKO_JUR += L_ZaikoInfo.JITU_JUR

            '-----------------------------------------------------
            '   ロットのチェック
            '-----------------------------------------------------
            If L_LOT_JITU_INSU + L_LOT_ZAIKO_INSU < 0 Then
                ' The lot check runs before the product minimum check. Example: a lot holding 3
                ' with -5 on screen gives -2 and returns 100. With no lot, both values are 0 and
                ' the check passes.
                L_RTN = 100      '戻り値、最低在庫を下回ったフラグ
                PO_ErrMsg = "LOT連番:" & PI_LotRenban & vbCrLf & "の在庫数量が 0 を下回ります"
                GoTo Zaiko_Proc_End
            End If

            '-----------------------------------------------------
            '   在庫チェック 
            '-----------------------------------------------------
            Dim L_TYUI As String
            L_TYUI = "最低在庫員数を下回ります"
            ' Only the message wording changes here. The comparison still uses whatever
            ' SAITEI_INSU the minimum-stock lookup left.
            If L_IDX_NO_SAITEI_ZAIKO Then
                L_TYUI = " 0 を下回ります"
            End If

            ' The global flag chooses whether effective or actual pieces are compared with the
            ' minimum. The test is strictly greater than, so stock equal to the minimum passes.
            ' Example: minimum 10 against effective 9 returns 100.
            If FK01.gkinoURI_PRIORITY_YUKOZAIKO = True Then
                '有効在庫員数でチェック
                If L_SaiteiZaikoInfo.SAITEI_INSU > L_ZaikoInfo.YUKO_INSU Then
                    L_RTN = 100      '戻り値、最低在庫を下回ったフラグ
                    PO_ErrMsg = "有効在庫員数が、" & L_TYUI & vbCrLf & vbCrLf & "倉庫＝ " & PI_SoukoRm & vbCrLf & _
                                "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf & _
                                "寸法１＝ " & PI_Sunpou1 & vbCrLf & _
                                "寸法２＝ " & PI_Sunpou2 & vbCrLf & _
                                "寸法３＝ " & PI_Sunpou3 & vbCrLf & _
                                "長さ　＝ " & PI_Sunpou4 & vbCrLf & vbCrLf & _
                                "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf & _
                                "● 最低在庫員数　設定値  ＝" & L_SaiteiZaikoInfo.SAITEI_INSU & vbCrLf & _
                                "　 最低在庫重量　設定値  ＝" & L_SaiteiZaikoInfo.SAITEI_JUR & vbCrLf & _
                                "*********************************************" & vbCrLf & _
                                "　 実在庫員数　＝ " & L_ZaikoInfo.JITU_INSU & vbCrLf & _
                                "　 実在庫重量＝ " & L_ZaikoInfo.JITU_JUR & vbCrLf & _
                                "---------------------------------------------" & vbCrLf & _
                                "● 有効在庫員数　＝ " & L_ZaikoInfo.YUKO_INSU & vbCrLf & _
                                "　 有効在庫重量＝ " & L_ZaikoInfo.YUKO_JUR
                    GoTo Zaiko_Proc_End
                End If

            Else
                '実在庫員数でチェック
                If L_SaiteiZaikoInfo.SAITEI_INSU > L_ZaikoInfo.JITU_INSU Then
                    L_RTN = 100     '戻り値、最低在庫を下回ったフラグ
                    PO_ErrMsg = "実在庫員数が、" & L_TYUI & vbCrLf & vbCrLf & "倉庫＝ " & PI_SoukoRm & vbCrLf & _
                                "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf & _
                                "寸法１＝ " & PI_Sunpou1 & vbCrLf & _
                                "寸法２＝ " & PI_Sunpou2 & vbCrLf & _
                                "寸法３＝ " & PI_Sunpou3 & vbCrLf & _
                                "長さ　＝ " & PI_Sunpou4 & vbCrLf & vbCrLf & _
                                "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf & _
                                "● 最低在庫員数　設定値  ＝" & L_SaiteiZaikoInfo.SAITEI_INSU & vbCrLf & _
                                "　 最低在庫重量　設定値  ＝" & L_SaiteiZaikoInfo.SAITEI_JUR & vbCrLf & _
                                "*********************************************" & vbCrLf & _
                                "● 実在庫員数　＝ " & L_ZaikoInfo.JITU_INSU & vbCrLf & _
                                "　 実在庫重量＝ " & L_ZaikoInfo.JITU_JUR & vbCrLf & _
                                "---------------------------------------------" & vbCrLf & _
                                "　 有効在庫員数　＝ " & L_ZaikoInfo.YUKO_INSU & vbCrLf & _
                                "　 有効在庫重量＝ " & L_ZaikoInfo.YUKO_JUR
                    GoTo Zaiko_Proc_End
                End If

            End If

            L_RTN = 0

Zaiko_Proc_End:

        Catch ex As Exception
            ' An exception leaves L_RTN at -255. PO_ErrMsg gets the exception message plus the
            ' type and method name from the current stack frame.
            Dim L_ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & L_ST.GetMethod.ReflectedType.ToString & vbCrLf & L_ST.GetMethod.Name
        Finally
            Try
                ' The Finally block also runs on every GoTo, because the label sits inside the
                ' Try. Only the DataSet held at that moment is disposed, and any error while
                ' disposing is swallowed.
                If L_DS_ZaikoData IsNot Nothing Then
                    L_DS_ZaikoData.Dispose()
                    L_DS_ZaikoData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return L_RTN
    End Function

    ''' <summary>基幹明細行の更新（枝番採番、ロット単価変更チェック）</summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>=0:正常、-255:エラー</returns>
    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer

        ' Assigns sequence numbers first, then runs the lot price check. The numbers written into
        ' m_NskNew stay even when the method returns -255.
        Dim L_RtnCode As Integer = -255

        Dim L_I As Integer
        Dim L_MaxSeq As Integer
        Dim L_NskBd As New CLS_D41_Nsk.gtypNskBd

        Try
            PO_ErrMsg = ""

            '最大明細連番をセットする
            If m_Mode = MyMode.Add_2 Then
                L_MaxSeq = 0
            Else
                L_MaxSeq = m_NskOld.Max_MEI_SEQ
            End If

            '枝番採番（登録時に基幹明細の順番をずらしてもいいように採番してから登録する）
            For L_I = 0 To m_NskNew.Bd.Count - 1

                If m_NskNew.Bd(L_I).DelChk = True Then
                    Continue For
                End If

                With m_NskNew.Bd(L_I)
                    L_NskBd = m_NskNew.Bd(L_I)

                    ' Only live lines still at 0 get a number, in list order. Example: old max 5
                    ' and lines with sequences 3, 0, 0 become 3, 6, 7. Lines marked for deletion
                    ' are skipped and keep their sequence.
                    If L_NskBd.MEI_SEQ = 0 Then
                        L_MaxSeq += 1
                        L_NskBd.MEI_SEQ = L_MaxSeq
                    End If

                    ' The copy is written back, so the change survives even when Bd holds a value
                    ' type and the indexer returns a copy.
                    m_NskNew.Bd(L_I) = L_NskBd
                End With

            Next

            ' The price check runs only when old lines exist. A new line qualifies when it is a
            ' lot item with code "711" and matches an old line on sequence, lot number and
            ' product.
            If m_NskOld.Bd.Count <> 0 Then
                'ロットチェック
                Dim L_NskBd_Chk As New CLS_D41_Nsk.gtypNskBd
                Dim L_OldBd_Chk As New CLS_D41_Nsk.gtypNskBd
                Dim L_Chk As New FK29LotCheck.gtypeCheckLotInfo
                L_Chk.Initialize()

                L_Chk.DEN_BNR_CD = "7"
                L_Chk.DATA_NO = m_Target.DATA_NO
                L_Chk.DEN_NO = Trim(Me.txtDenNo.Text)

                '新と旧の付き合わせ
                For L_I = 0 To m_NskNew.Bd.Count - 1
                    L_NskBd_Chk = m_NskNew.Bd(L_I)

                    For L_J As Integer = 0 To m_NskOld.Bd.Count - 1
                        L_OldBd_Chk = m_NskOld.Bd(L_J)

                        If L_NskBd_Chk.MEI_SEQ = L_OldBd_Chk.MEI_SEQ AndAlso L_NskBd_Chk.Hin_LOT_FL = FKDef.genmLotFl.LOT AndAlso L_NskBd_Chk.DENKU_CD = "711" AndAlso _
                                L_NskBd_Chk.LOT_RENBAN = L_OldBd_Chk.LOT_RENBAN AndAlso L_NskBd_Chk.HIN_CD = L_OldBd_Chk.HIN_CD Then

                            ' A lot counts as used when any of its five usage counts is nonzero.
                            ' Only a used lot's price change is collected.
                            If (L_NskBd_Chk.LotUriCnt + L_NskBd_Chk.LotNskCnt + L_NskBd_Chk.LotPrdCnt + L_NskBd_Chk.LotCutCnt + L_NskBd_Chk.LotMacCnt) <> 0 Then
                                ' Price basis "K" compares against the old weight unit price. Any
                                ' other basis compares against the old piece unit price, both
                                ' excluding tax.
                                Select Case L_NskBd_Chk.G_TANKA_KBN
                                    Case "K"
                                        If L_NskBd_Chk.TANKA <> L_OldBd_Chk.JUR_TANKA_ZEIOFF Then
                                            L_Chk.CheckLotRenbanList.Add(L_NskBd_Chk.LOT_RENBAN)
                                        End If
                                    Case Else
                                        If L_NskBd_Chk.TANKA <> L_OldBd_Chk.SUR_TANKA_ZEIOFF Then
                                            L_Chk.CheckLotRenbanList.Add(L_NskBd_Chk.LOT_RENBAN)
                                        End If
                                End Select

                            End If
                        End If
                    Next
                Next

                If L_Chk.CheckLotRenbanList.Count <> 0 Then
                    Dim FRM As Form = Me
                    ' The lot numbers are shown in a dialog. Any nonzero result returns -255 with
                    ' PO_ErrMsg empty, so a caller cannot tell this case apart from an error by
                    ' the message alone.
                    If FK29LotCheck.ShowSansyo(FRM, L_Chk) <> 0 Then
                        GoTo LotChk_End
                    End If
                End If

            End If

            L_RtnCode = 0
LotChk_End:

        Catch ex As Exception
            Dim L_ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & L_ST.GetMethod.ReflectedType.ToString & vbCrLf & L_ST.GetMethod.Name
        End Try

        Return L_RtnCode

    End Function

    '----------------------------------------
    'バックグラウンド更新
    '----------------------------------------
    Private Sub bgwKousin_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgwKousin.DoWork

        Dim L_INT_RTN As Integer

        ' Runs on a worker thread and only fills m_BgKousin. Insert and update send m_NskNew, and
        ' delete sends m_NskOld. An exception here is not caught and reaches e.Error of the
        ' completed event.
        Select Case m_BgKousin.TaskType

            Case bgKousinType.DataInsert
                '新規登録
                L_INT_RTN = _nskData.InsertOneDenpyo(m_NskNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, m_BgKousin.SaiWrnMsg)
                ' -150 and -100 map to Warikomi, 0 maps to Ok, and any other code maps to Err. The
                ' same mapping applies to all three operations.
                If L_INT_RTN = -150 OrElse L_INT_RTN = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf L_INT_RTN = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If
            Case bgKousinType.DataUpdate
                '登録済みの伝票を更新
                L_INT_RTN = _nskData.UpdateOneDenpyo(m_NskNew, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg, True)
                If L_INT_RTN = -150 OrElse L_INT_RTN = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf L_INT_RTN = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            Case bgKousinType.DataDelete
                L_INT_RTN = _nskData.DeleteOneDenpyo(m_NskOld, m_BgKousin.MntYmd, True, m_BgKousin.ErrMsg)
                If L_INT_RTN = -150 OrElse L_INT_RTN = -100 Then
                    m_BgKousin.Result = bgKousinResult.Warikomi
                ElseIf L_INT_RTN = 0 Then
                    m_BgKousin.Result = bgKousinResult.Ok
                Else
                    m_BgKousin.Result = bgKousinResult.Err
                End If

            ' An unknown task type leaves Result and ErrMsg as they were before the worker
            ' started.
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Progress is never reported.
    ''' </summary>
    Private Sub bgwKousin_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgwKousin.ProgressChanged

    End Sub

    Private Sub bgwKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgwKousin.RunWorkerCompleted
        ' The completion event runs on the thread that started the worker, normally the UI thread,
        ' so the raised handler can show dialogs.
        RaiseEvent_AfterBgwKousin()
    End Sub

    Private Sub StockEntryForm_AfterBgwKousin(ByRef sender As Object) Handles Me.AfterBgwKousin
        Dim L_ErrMsg As String = ""
        Dim L_LeaveOpenMode As Boolean = False

        Try
            ' The numbering warning from an insert is shown even when the save succeeded.
            If m_BgKousin.SaiWrnMsg <> "" Then
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Any nonzero Result without a message gets a generic background-error text, so the
            ' caller always has something to display.
            If m_BgKousin.Result <> 0 AndAlso m_BgKousin.ErrMsg = "" Then
                m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。"
            End If

        Catch ex As Exception
            Dim L_ST As StackFrame = New StackTrace().GetFrame(0)
            L_ErrMsg = ex.Message & vbCrLf & vbCrLf & L_ST.GetMethod.ReflectedType.ToString & vbCrLf & L_ST.GetMethod.Name
        Finally
            If L_ErrMsg <> "" Then
                If m_BgKousin.ErrMsg <> "" Then
                    m_BgKousin.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKousin.ErrMsg += L_ErrMsg
            End If
            ' L_LeaveOpenMode is never set to True in this method, so SubAfterKousinBtn always
            ' runs, even after an exception.
            If L_LeaveOpenMode = False Then
                SubAfterKousinBtn()
            End If
        End Try
    End Sub
    '----------------------------------------
    '指定画面の表示チェック
    '戻り値    ０：OK
    '　　　　　−２５５：エラーまたはキャンセル
    '----------------------------------------
    Private Function CheckHyojiPG(ByVal PI_TargetPgId As String, ByVal PI_TargetPgNm As String, ByVal PI_SyoriNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Loops until the target screen is closed or the user gives up. 0 means the screen is not
        ' shown, and any other result, including Cancel, returns -255.
        Dim L_RTN As Integer = -255
        Dim L_INT_RTN As Integer
        Dim L_WIN_HWND As IntPtr

        Try
            PO_ErrMsg = ""

            Do
                '指定PGの表示チェック
                L_INT_RTN = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, L_WIN_HWND, PO_ErrMsg)

                If L_INT_RTN = 0 Then
                    Exit Do
                Else
                    ' Code 15 means the screen is already open. It is brought to the front with
                    ' the handle from the check before the user is asked to close it.
                    If L_INT_RTN = 15 Then
                        '表示中 は、リトライする
                        '最前面処理
                        L_INT_RTN = FK01.FK01_FncToTopGamen(L_WIN_HWND, PO_ErrMsg)
                        If (L_INT_RTN < 0) Then GoTo CheckHyojiPG_Proc_End
                    Else
                        GoTo CheckHyojiPG_Proc_End
                    End If
                End If

                ' OK loops back to check again. Cancel, or an error from the check or from
                ' bringing the window forward, returns -255.
                If MessageBox.Show(PI_TargetPgNm & "画面は表示中です。" & PI_TargetPgNm & "画面を閉じてからOKボタンをクリックしてください。" & vbCrLf & _
                                        PI_SyoriNm & "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) _
                                        = Windows.Forms.DialogResult.Cancel Then

                    GoTo CheckHyojiPG_Proc_End
                End If
            Loop

            L_RTN = 0

CheckHyojiPG_Proc_End:

        Catch ex As Exception
            Dim L_ST As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & L_ST.GetMethod.ReflectedType.ToString & vbCrLf & L_ST.GetMethod.Name
        End Try

        Return L_RTN

    End Function
    Private Sub bgwKick_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles bgwKick.DoWork

        Dim L_ErrMsg As String = ""
        Try
            Dim L_cmdline As String = m_BgKick.ExeCmdLine

            Dim p As System.Diagnostics.Process
            ' The executable path and command line come from m_BgKick. IsKickOk is raised only
            ' after the start call returns, and stays True while the process runs.
            p = System.Diagnostics.Process.Start(m_BgKick.ExeFullPath, L_cmdline)
            '自動終了で必要なため
            m_BgKick.IsKickOk = True

            '実行されている間 待機する
            p.WaitForExit()
            p.Dispose()

            ' Both flags are cleared only after a normal exit. If starting or waiting throws, they
            ' keep their earlier values, and the message is appended to m_BgKick.ErrMsg.
            m_BgKick.IsKickOk = False
            m_BgKick.IsEntryOk = False

        Catch ex As Exception
            Dim L_ST As StackFrame = New StackTrace().GetFrame(0)
            L_ErrMsg = ex.Message & vbCrLf & vbCrLf & L_ST.GetMethod.ReflectedType.ToString & vbCrLf & L_ST.GetMethod.Name
        Finally
            If L_ErrMsg <> "" Then
                If m_BgKick.ErrMsg <> "" Then
                    m_BgKick.ErrMsg += vbCrLf & vbCrLf
                End If
                m_BgKick.ErrMsg += L_ErrMsg
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Progress is never reported.
    ''' </summary>
    Private Sub bgwKick_ProgressChanged(ByVal sender As Object, ByVal e As ComponentModel.ProgressChangedEventArgs) Handles bgwKick.ProgressChanged

    End Sub

    ''' <summary>
    ''' Hands control to the AfterBgwKick event once the external process has ended or the start has
    ''' failed.
    ''' </summary>
    Private Sub bgwKick_RunWorkerCompleted(ByVal sender As Object, ByVal e As ComponentModel.RunWorkerCompletedEventArgs) Handles bgwKick.RunWorkerCompleted
        RaiseEvent_AfterBgwKick()
    End Sub

End Class
