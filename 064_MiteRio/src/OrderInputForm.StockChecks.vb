' Checks stock for order lines on the order input form. Each function returns 0 to allow the line,
' 100 with a message in PO_ErrMsg when stock falls short, or -255 when a lookup or the code itself
' fails. ZaikoCheck2 uses the stock computed by CalcGenZaiko and compares weight or count
' according to the quantity management class. ZaikoCheck adds up stock rows from
' InventoryCalculator plus allocations made on this form, and compares counts against the minimum
' stock master. Both look in and extend the shared m_ZaikoChecked array first, so a key already
' there returns 0 without being checked again. The gkinoJYU_PRIORITY_YUKOZAIKO setting chooses
' effective or actual stock in both.
Option Explicit On

Imports FKCOM
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType


Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数、列挙型宣言"

#End Region

#Region "変数宣言"

#Region "新規用変数"

#Region "状態管理"

#End Region

#Region "機能"
#End Region

#End Region

#End Region

#Region "イベント"
#End Region


#Region "メソッド"
#Region "   在庫確認処理"
    '===============================================================================
    '   機能    : 行追加時、追加行に入力されている倉庫/商品に在庫が有るかをチェック
    '               (倉庫一括入力時も呼ばれる)
    '   注意    :   計算で求められた在庫（未確定も含む）が有れば登録可能とする
    '   戻データ: 
    '   更新履歴: 
    '-------------------------------------------------------------------------------
    Private Function ZaikoCheck2(ByVal PI_SoukoCd As String, _
                                 ByVal PI_SoukoRm As String, _
                                 ByVal PI_HinCd As String, _
                                 ByVal PI_Sunpou1 As Decimal, _
                                 ByVal PI_Sunpou2 As Decimal, _
                                 ByVal PI_Sunpou3 As Decimal, _
                                 ByVal PI_Sunpou4 As Decimal, _
                                 ByVal PI_SurKanriKbn As FKDef.genmSurKanriKbn, _
                                 ByVal PI_NoukiMeisai As String, _
                                 ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless a branch sets it. An exception, or a jump to zaikoCheck2_End before
        ' any comparison, therefore returns -255.
        Dim nRet As Integer = -255                                              ' 戻り値
        Dim kRet As Integer                                                     'WK関数戻り値
        Dim strJituSur As String                                                '表示用在庫/数量（実在庫数量）
        Dim strJituJur As String                                                '表示用在庫/数量（実在庫重量）
        Dim strYukoSur As String                                                '表示用在庫/数量（有効在庫数量）
        Dim strYukoJur As String                                                '表示用在庫/数量（有効在庫重量）

        Dim typGenZaiko As New OrderInputForm.typGenZaiko
        Dim intChkNo As Integer

        Try
            ' The inputs are trimmed before the cache lookup and before they are stored, so values
            ' that differ only in padding count as the same key.
            PO_ErrMsg = ""
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_SoukoRm = Trim(PI_SoukoRm)
            PI_HinCd = Trim(PI_HinCd)
            PI_NoukiMeisai = Trim(PI_NoukiMeisai)

            '' チェック済みか
            For intChkNo = 1 To m_ZaikoChecked.Length - 1
                ' Index 0 of m_ZaikoChecked is never compared, because the loop starts at 1. A key
                ' matches on warehouse, product and delivery date only, not dimensions. An entry
                ' added by ZaikoCheck with the same three values therefore also counts as checked
                ' here.
                If (m_ZaikoChecked(intChkNo).SOUKO_CD = PI_SoukoCd) AndAlso _
                    (m_ZaikoChecked(intChkNo).HIN_CD = PI_HinCd) AndAlso _
                    (m_ZaikoChecked(intChkNo).KJN_YMD = PI_NoukiMeisai) Then
                    Return 0                                                    'チェック済み
                End If
            Next intChkNo

            '' チェック済みに追加
            intChkNo = m_ZaikoChecked.Length

            ' Grows the array by one element. The key is recorded before the stock comparison, so
            ' a line that fails now returns 0 on any later call with the same key.
            ReDim Preserve m_ZaikoChecked(intChkNo)

            With m_ZaikoChecked(intChkNo)
                .SOUKO_CD = PI_SoukoCd
                .SOUKO_RM = PI_SoukoRm
                .HIN_CD = PI_HinCd
                .KJN_YMD = PI_NoukiMeisai
            End With

            '更新時に在庫データが無い物の在庫数をチェックする
            kRet = CalcGenZaiko(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, "", PI_NoukiMeisai, typGenZaiko, PO_ErrMsg)
            ' A result of -255 from CalcGenZaiko ends with -255. Any other non-OK result goes to
            ' zaikoCheck2_OK and allows the line, so the line is not blocked when no computed
            ' stock is available.
            If kRet = -255 Then
                GoTo zaikoCheck2_End
            ElseIf kRet <> Com01Def.C_OK Then
                GoTo zaikoCheck2_OK
            End If

            ' Lines managed by weight compare the weight fields. Every other class falls to the
            ' count fields in the Else branch.
            If PI_SurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
                strJituJur = Format(typGenZaiko.JituJur, gstrFmtJurSyosuDisp)
                strYukoJur = Format(typGenZaiko.YukoJur, gstrFmtJurSyosuDisp)

                ' The setting picks the figure that is compared: effective stock (YukoJur) when
                ' on, actual stock (JituJur) when off. The message shows both figures in either
                ' case.
                If gkinoJYU_PRIORITY_YUKOZAIKO Then
                    '【機能設定】有効在庫優先ON
                    If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                        ' Only when the length (PI_Sunpou4) equals the standard length does the
                        ' minimum stock apply. Example: minimum 500 and effective weight 480 gives
                        ' 100 with the "below minimum" message, while 500 passes.
                        If typGenZaiko.SaiteiZai_Jur <= typGenZaiko.YukoJur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbCrLf _
                                  & "最低在庫を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫重量＝ " & strJituJur & " 、有効在庫重量＝ " & strYukoJur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    Else
                        ' For a non-standard length the minimum stock is ignored and the weight
                        ' must be strictly positive. An effective weight of exactly 0 is rejected.
                        If 0 < typGenZaiko.YukoJur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫重量が、" & vbCrLf _
                                  & "0を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫重量＝ " & strJituJur & " 、有効在庫重量＝ " & strYukoJur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    End If
                Else
                    '【機能設定】実在庫優先(Std)
                    If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                        ' Same rule as the effective-stock branch, but measured against the actual
                        ' weight.
                        If typGenZaiko.SaiteiZai_Jur <= typGenZaiko.JituJur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の実在庫重量が、" & vbCrLf _
                                  & "最低在庫を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫重量＝ " & strJituJur & " 、有効在庫重量＝ " & strYukoJur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    Else
                        ' Non-standard length under actual-stock priority: actual weight must be
                        ' above 0.
                        If 0 < typGenZaiko.JituJur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の実在庫重量が、" & vbCrLf _
                                  & "0を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫重量＝ " & strJituJur & " 、有効在庫重量＝ " & strYukoJur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    End If
                End If
            Else
                ' Count branch. It mirrors the weight branch, using the count fields,
                ' SaiteiZai_Sur and the count display format.
                strJituSur = Format(typGenZaiko.JituSur, gstrFmtSurSyosuDisp)
                strYukoSur = Format(typGenZaiko.YukoSur, gstrFmtSurSyosuDisp)

                If gkinoJYU_PRIORITY_YUKOZAIKO Then
                    '【機能設定】有効在庫優先ON
                    If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                        ' Standard length with effective priority: the minimum count must not
                        ' exceed the effective count. Example: minimum 10 and effective 10 passes,
                        ' while effective 9 returns 100.
                        If typGenZaiko.SaiteiZai_Sur <= typGenZaiko.YukoSur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbCrLf _
                                  & "最低在庫を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫数量＝ " & strJituSur & " 、有効在庫数量＝ " & strYukoSur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    Else
                        ' Non-standard length: the effective count must be strictly above 0.
                        If 0 < typGenZaiko.YukoSur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の有効在庫数量が、" & vbCrLf _
                                  & "0を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫数量＝ " & strJituSur & " 、有効在庫数量＝ " & strYukoSur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    End If
                Else
                    '【機能設定】実在庫優先(Std)
                    If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                        ' Standard length with actual priority: the minimum count is compared
                        ' against the actual count.
                        If typGenZaiko.SaiteiZai_Sur <= typGenZaiko.JituSur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の実在庫数量が、" & vbCrLf _
                                  & "最低在庫を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫数量＝ " & strJituSur & " 、有効在庫数量＝ " & strYukoSur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    Else
                        ' Non-standard length with actual priority: the actual count must be
                        ' strictly above 0.
                        If 0 < typGenZaiko.JituSur Then
                            GoTo zaikoCheck2_OK
                        Else
                            nRet = 100
                            PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & " 、商品コード＝ " & PI_HinCd & " の商品の実在庫数量が、" & vbCrLf _
                                  & "0を割り込んでいます。" & vbCrLf _
                                  & "（最新実在庫数量＝ " & strJituSur & " 、有効在庫数量＝ " & strYukoSur & " ）"
                            GoTo zaikoCheck2_End
                        End If
                    End If
                End If
            End If

' Reached by falling through after the branches, or by a jump when the check passes or when
' CalcGenZaiko returned a non-OK value other than -255.
zaikoCheck2_OK:
            nRet = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets the declaring type
            ' and the method name after the exception text. The result stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        End Try

zaikoCheck2_End:
        ' Every exit except the two early Return 0 calls passes through this label. These are the
        ' 100 failures, the CalcGenZaiko -255 case and the exception path.
        ZaikoCheck2 = nRet

    End Function


    ''' <summary>
    ''' Checks the count of one warehouse/product/dimension combination as of PI_NoukiYmd. Actual
    ''' and effective stock from InventoryCalculator are combined with allocations added on this
    ''' form, and the result is measured against the minimum count in the warehouse-product master.
    ''' The return codes are the same as in ZaikoCheck2.
    ''' </summary>
    Private Function ZaikoCheck(ByVal PI_NoukiYmd As String, _
                                ByVal PI_SoukoCd As String, _
                                ByVal PI_SoukoRm As String, _
                                ByVal PI_HinCd As String, _
                                ByVal PI_Sunpou1 As Decimal, _
                                ByVal PI_Sunpou2 As Decimal, _
                                ByVal PI_Sunpou3 As Decimal, _
                                ByVal PI_Sunpou4 As Decimal, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on a master lookup failure, a stock query below zero or an exception. Only a
        ' passed check sets 0, and only a shortage sets 100.
        Dim nRet As Integer = -255                                              'メソッド戻り値
        Dim kRet As Integer                                                     'WK関数戻り値
        Dim DsTmp As New DataSet

        ' typCalcInfo carries the stock query conditions and the cache key. typML receives the
        ' master's minimum values. typZaiko accumulates the totals.
        Dim typCalcInfo As New InventoryCalculator.typZaikoCalcInfo
        Dim typML As New InventoryCalculator.typM53SoukoHin
        Dim typZaiko As New InventoryCalculator.typZaikoCalcInfo

        Dim saiteiZaiZero As Boolean = False
        Dim strGAKU As String

        Dim i As Integer
        Dim strKagenMsg As String

        Try

            PO_ErrMsg = ""

            typCalcInfo.Initialize()
            typCalcInfo.KIJUN_YMD = PI_NoukiYmd
            typCalcInfo.SOUKO_CD = PI_SoukoCd.Trim
            typCalcInfo.HIN_CD = PI_HinCd.Trim
            typCalcInfo.SUNPOU_1 = PI_Sunpou1
            typCalcInfo.SUNPOU_2 = PI_Sunpou2
            typCalcInfo.SUNPOU_3 = PI_Sunpou3
            typCalcInfo.SUNPOU_4 = PI_Sunpou4
            ' Excludes the order currently being edited (m_Target.JDATA_NO) from the stock
            ' calculation, so its own existing quantities are not counted against it.
            typCalcInfo.JOGAI_JDATA_NO = m_Target.JDATA_NO
            ' Asks the calculator to include figures below zero, so a shortage can appear in the
            ' totals.
            typCalcInfo.ZaikoUnderZeroDisp = True

            ' typML takes the same key as the stock query, so the minimum that is read belongs to
            ' the exact same dimensions.
            typML.SOUKO_CD = PI_SoukoCd.Trim
            typML.HIN_CD = PI_HinCd.Trim
            typML.SUNPOU_1 = PI_Sunpou1
            typML.SUNPOU_2 = PI_Sunpou2
            typML.SUNPOU_3 = PI_Sunpou3
            typML.SUNPOU_4 = PI_Sunpou4

            '----------------------------
            '一括処理外すがチェックは外さない

            '' チェック済みか
            For i = 1 To m_ZaikoChecked.Length - 1
                ' Unlike ZaikoCheck2, this lookup also compares all four dimensions. Lengths of
                ' the same product are therefore checked separately. Index 0 is skipped here as
                ' well.
                If (m_ZaikoChecked(i).SOUKO_CD = typCalcInfo.SOUKO_CD) AndAlso _
                    (m_ZaikoChecked(i).HIN_CD = typCalcInfo.HIN_CD) AndAlso _
                    (m_ZaikoChecked(i).SUNPOU_1 = typCalcInfo.SUNPOU_1) AndAlso _
                    (m_ZaikoChecked(i).SUNPOU_2 = typCalcInfo.SUNPOU_2) AndAlso _
                    (m_ZaikoChecked(i).SUNPOU_3 = typCalcInfo.SUNPOU_3) AndAlso _
                    (m_ZaikoChecked(i).SUNPOU_4 = typCalcInfo.SUNPOU_4) AndAlso _
                    (m_ZaikoChecked(i).KJN_YMD = typCalcInfo.KIJUN_YMD) Then
                    Return 0    'チェック済み
                End If
            Next

            i = m_ZaikoChecked.Length
            ' The key is stored before any lookup. A check that then fails or errors still makes
            ' later calls for the same key return 0.
            ReDim Preserve m_ZaikoChecked(i)

            With m_ZaikoChecked(i)
                .SOUKO_CD = typCalcInfo.SOUKO_CD
                .SOUKO_RM = typCalcInfo.SOUKO_RM
                .HIN_CD = typCalcInfo.HIN_CD
                .SUNPOU_1 = typCalcInfo.SUNPOU_1
                .SUNPOU_2 = typCalcInfo.SUNPOU_2
                .SUNPOU_3 = typCalcInfo.SUNPOU_3
                .SUNPOU_4 = typCalcInfo.SUNPOU_4
                .KJN_YMD = typCalcInfo.KIJUN_YMD
            End With
            '----------------------------


            '' 在庫マスタ、カレントから在庫を取得する
            DsTmp = New DataSet
            ' Fills the minimum count and weight into typML. A result of 15 is not treated as an
            ' error: it only sets saiteiZaiZero, which changes the message wording later. Any
            ' other non-OK result ends with -255.
            kRet = InventoryCalculator.GetSaiteiSaidaiZaiko(typML, PO_ErrMsg)
            If kRet <> Com01Def.C_OK Then
                If kRet = 15 Then
                    saiteiZaiZero = True
                Else
                    GoTo zaikoCheck_end
                End If
            End If

            DsTmp = New DataSet
            ' Only a negative result stops the check. A zero or positive non-OK result goes on
            ' with whatever rows DsTmp holds.
            kRet = InventoryCalculator.GetZaikoData(typCalcInfo, DsTmp, PO_ErrMsg, True)
            If kRet < 0 Then GoTo zaikoCheck_end

            ' Resets the totals before summing, so the += below starts from the values set by
            ' Initialize.
            typZaiko.Initialize()

            '' カレントの在庫を集計
            If DsTmp.Tables.Count <> 0 Then
                ' Quantities from every row of the first table are added together. The key fields
                ' are overwritten by each row, so they end up holding the last row's values. With
                ' no table, the totals stay at their initialized values.
                For r As Integer = 0 To DsTmp.Tables(0).Rows.Count - 1

                    With DsTmp.Tables(0).Rows(r)

                        typZaiko.SOUKO_CD = CType(.Item("SOUKO_CD"), String).Trim
                        typZaiko.HIN_CD = CType(.Item("HIN_CD"), String).Trim
                        typZaiko.SUNPOU_1 = CType(.Item("SUNPOU_1"), Decimal)
                        typZaiko.SUNPOU_2 = CType(.Item("SUNPOU_2"), Decimal)
                        typZaiko.SUNPOU_3 = CType(.Item("SUNPOU_3"), Decimal)
                        typZaiko.SUNPOU_4 = CType(.Item("SUNPOU_4"), Decimal)
                        typZaiko.JITU_INSU += CType(.Item("JITU_INSU"), Decimal)
                        typZaiko.JITU_JUR += CType(.Item("JITU_JUR"), Decimal)
                        typZaiko.YUKO_INSU += CType(.Item("YUKO_INSU"), Decimal)
                        typZaiko.YUKO_JUR += CType(.Item("YUKO_JUR"), Decimal)

                    End With

                Next
            End If

            '' カレントに登録されたもの
            For i = 0 To m_JyuNew.HikiateZaiko.Count - 1
                ' Adds allocations held in m_JyuNew that match the same key, are marked as
                ' additions and are not fully shipped, to the effective figures. These have not
                ' yet been saved, so GetZaikoData cannot see them.
                If (m_JyuNew.HikiateZaiko.Item(i).SOUKO_CD = typCalcInfo.SOUKO_CD) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).HIN_CD = typCalcInfo.HIN_CD) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).SUNPOU_1 = typCalcInfo.SUNPOU_1) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).SUNPOU_2 = typCalcInfo.SUNPOU_2) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).SUNPOU_3 = typCalcInfo.SUNPOU_3) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).SUNPOU_4 = typCalcInfo.SUNPOU_4) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).KousinSiji = CLS_D06_Jyu.enmKouSiji.Add) AndAlso _
                    (m_JyuNew.HikiateZaiko.Item(i).SYUKKA_FL <> FKDef.genmSyukkaFl.All) Then

                    typZaiko.YUKO_INSU += m_JyuNew.HikiateZaiko.Item(i).SUR
                    typZaiko.YUKO_JUR += m_JyuNew.HikiateZaiko.Item(i).JUR

                End If
            Next

            '' 最終的な有効在庫
            typZaiko.YUKO_INSU = typZaiko.JITU_INSU + typZaiko.YUKO_INSU
            ' The effective figures become actual plus the accumulated effective figures, for
            ' counts on the line above and weights here. Example: rows giving actual 10 and
            ' effective 3, plus a pending allocation of 2, give an effective count of 10 + (3 + 2)
            ' = 15.
            typZaiko.YUKO_JUR = typZaiko.JITU_JUR + typZaiko.YUKO_JUR

            ' Default wording is "below minimum". A minimum of 0, or master result 15, switches it
            ' to "becomes negative", because then the comparison is effectively against zero.
            strKagenMsg = "最低在庫員数を下回ります"

            If typML.SAITEI_INSU = 0 Or saiteiZaiZero = True Then
                strKagenMsg = "マイナスになります。"
            End If


            ' Only the count is compared. The minimum weight and the weights appear in the message
            ' only. Example with minimum 0: effective -1 fails, while 0 passes because the test is
            ' strictly greater-than.
            If gkinoJYU_PRIORITY_YUKOZAIKO Then

                '【機能設定】有効在庫優先ON
                If typML.SAITEI_INSU > typZaiko.YUKO_INSU Then

                    ' Effective-priority failure. The message marks the effective count with a
                    ' bullet and lists all figures for the user.
                    nRet = 100

                    strGAKU = "有効在庫員数が、" & strKagenMsg & vbCrLf & vbCrLf _
                              & "倉庫＝ " & PI_SoukoRm & vbCrLf _
                              & "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf _
                              & "寸法１＝ " & PI_Sunpou1 & vbCrLf _
                              & "寸法２＝ " & PI_Sunpou2 & vbCrLf _
                              & "寸法３＝ " & PI_Sunpou3 & vbCrLf _
                              & "長さ＝ " & PI_Sunpou4 & vbCrLf _
                              & vbCrLf _
                              & "最新の在庫数は下記の通りです" & vbCrLf _
                              & vbCrLf _
                              & "● 最低在庫員数　設定値＝" & typML.SAITEI_INSU & vbCrLf _
                              & "　 最低在庫重量　設定値＝" & typML.SAITEI_JUR & vbCrLf _
                              & "*********************************************" & vbCrLf _
                              & "　 実在庫員数＝ " & typZaiko.JITU_INSU & vbCrLf _
                              & "　 実在庫重量＝ " & typZaiko.JITU_JUR & vbCrLf _
                              & "---------------------------------------------" & vbCrLf _
                              & "● 有効在庫員数＝ " & typZaiko.YUKO_INSU & vbCrLf _
                              & "　 有効在庫重量＝ " & typZaiko.YUKO_JUR
                    PO_ErrMsg = strGAKU

                    GoTo zaikoCheck_end

                End If
            Else

                '【機能設定】実在庫優先(Std)
                If typML.SAITEI_INSU > typZaiko.JITU_INSU Then

                    ' Actual-priority failure. The bullet marks the actual count instead.
                    nRet = 100

                    strGAKU = "実在庫員数が、" & strKagenMsg & vbCrLf & vbCrLf _
                              & "倉庫＝ " & PI_SoukoRm & vbCrLf _
                              & "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf _
                              & "寸法１＝ " & PI_Sunpou1 & vbCrLf _
                              & "寸法２＝ " & PI_Sunpou2 & vbCrLf _
                              & "寸法３＝ " & PI_Sunpou3 & vbCrLf _
                              & "長さ＝ " & PI_Sunpou4 & vbCrLf _
                              & vbCrLf _
                              & "最新の在庫数は下記の通りです" & vbCrLf _
                              & vbCrLf _
                              & "● 最低在庫員数　設定値＝" & typML.SAITEI_INSU & vbCrLf _
                              & "　 最低在庫重量　設定値＝" & typML.SAITEI_JUR & vbCrLf _
                              & "*********************************************" & vbCrLf _
                              & "● 実在庫員数＝ " & typZaiko.JITU_INSU & vbCrLf _
                              & "　 実在庫重量＝ " & typZaiko.JITU_JUR & vbCrLf _
                              & "---------------------------------------------" & vbCrLf _
                              & "　 有効在庫員数＝ " & typZaiko.YUKO_INSU & vbCrLf _
                              & "　 有効在庫重量＝ " & typZaiko.YUKO_JUR
                    PO_ErrMsg = strGAKU

                    GoTo zaikoCheck_end

                End If

            End If

zaikoCheck_OK:

            ' Reached only when the selected count is at least the minimum.
            nRet = 0

        Catch ex As Exception
            ' Records the exception text with the type and method name. The result stays -255, and
            ' the Finally block runs before the jump.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                    st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
            GoTo zaikoCheck_end

        Finally

            ' Disposes the last DataSet. Errors during cleanup are swallowed so they cannot
            ' replace the result or the message.
            Try
                If Not DsTmp Is Nothing Then

                    DsTmp.Dispose()
                    DsTmp = Nothing

                End If
            Catch ex As Exception
            End Try

        End Try

zaikoCheck_end:
        ' Every path other than the early Return 0 leaves through this label, after the Finally
        ' block has run.
        ZaikoCheck = nRet

    End Function

#End Region

#End Region

End Class
