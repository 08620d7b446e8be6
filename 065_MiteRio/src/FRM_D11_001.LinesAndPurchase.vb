' These functions prepare a sales slip's detail rows for saving and collect the purchase records
' to register with it. ZaikoCheck2 compares a warehouse and item's current stock against a minimum
' or against zero, and uses m_ZaikoChecked so each warehouse and item pair is checked once.
' UpdateBdList first calls CalcDenpyoZei(True) to refresh g_TotalByZeirit. It then adds each tax
' rate's rounding remainder to one detail row, gives unnumbered rows a MEI_SEQ, and adds, updates
' or deletes per-rate tax lines in m_UriNew.Bd. SetDoujiSirInfo sends each undeleted row to one of
' three helpers, which fill m_DoujiSir_Edit, m_DoujiSir_New or m_DoujiSir_New_HtuRelay without
' adding duplicates.
Imports FKCom.FKD_SHIR

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数定義"
#End Region

#Region "変数定義"

#End Region

#Region "関数群"

    '***********************************************************************
    '*　機能：在庫チェック
    '*
    '*　戻り：0-正常終了, 100-不足有り（警告）, 上記以外-異常終了
    '*
    '*　備考：
    '***********************************************************************
    Private Function ZaikoCheck2(PI_SoukoCd As String,
                                 PI_SoukoRm As String,
                                 PI_HinCd As String,
                                 PI_Sunpou1 As Decimal,
                                 PI_Sunpou2 As Decimal,
                                 PI_Sunpou3 As Decimal,
                                 PI_Sunpou4 As Decimal,
                                 PI_SurKanriKbn As FKDef.genmSurKanriKbn,
                                 ByRef PO_ErrMsg As String) As Integer

        ' -255 is returned when an exception is caught or when CalcGenZaiko itself returns -255.
        Dim intRetCode As Integer = -255
        Dim intCalcRet As Integer
        Dim typGenZaiko As typGenZaiko = New typGenZaiko

        Dim intCnt As Integer
        Dim i As Integer
        Dim strJituZaiSur As String
        Dim strYukoZaiSur As String
        Dim strJituZaiJur As String
        Dim strYukoZaiJur As String

        Try
            PO_ErrMsg = ""

            ' The codes are trimmed before the cache lookup and before being stored, so padded and
            ' unpadded codes count as the same pair.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_SoukoRm = Trim(PI_SoukoRm)
            PI_HinCd = Trim(PI_HinCd)

            ' Slot 0 is never read or written here: the search starts at 1, and new entries go at
            ' index Length. The array must already exist, or reading Length throws and the catch
            ' returns -255.
            intCnt = m_ZaikoChecked.Length - 1
            For i = 1 To intCnt
                ' Only the warehouse and item codes are compared, not the dimensions. A second
                ' call for the same item with a different length therefore returns 0 without
                ' checking stock.
                If m_ZaikoChecked(i).SOUKO_CD = PI_SoukoCd _
                        AndAlso m_ZaikoChecked(i).HIN_CD = PI_HinCd Then

                    'チェック済み→次へ
                    intRetCode = 0
                    Return intRetCode
                End If
            Next i

            'チェック済リストに追加
            i = m_ZaikoChecked.Length
            ' The pair is recorded before CalcGenZaiko runs, so if the calculation fails, later
            ' calls for the same pair still return 0 and do not retry.
            ReDim Preserve m_ZaikoChecked(i)
            With m_ZaikoChecked(i)
                .SOUKO_CD = PI_SoukoCd
                .SOUKO_RM = PI_SoukoRm
                .HIN_CD = PI_HinCd
            End With

            ' CalcGenZaiko fills typGenZaiko with the actual and available stock, both as weight
            ' and as count, plus the minimum stock and the standard length, as of
            ' m_KjnDate.ZaikoKjnYmd. PO_ErrMsg is passed through, so its message survives when it
            ' fails.
            intCalcRet = CalcGenZaiko(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, m_KjnDate.ZaikoKjnYmd, typGenZaiko, PO_ErrMsg)
            ' A result of -255 leaves intRetCode at -255 and skips every comparison. Any other
            ' result that is not C_NORMAL ends at LABEL_WARN0 and returns 0, so no warning is
            ' shown.
            If intCalcRet <> -255 Then

                If intCalcRet <> C_NORMAL Then
                    GoTo LABEL_WARN0
                End If

                ' Weight-managed items are judged on the weight fields (Jur). Every other
                ' management kind is judged on the count fields (Sur).
                If PI_SurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then

                    ' These formatted strings are used only inside the warning message.
                    strJituZaiJur = Format(typGenZaiko.JituJur, gstrFmtJurSyosuDisp)
                    strYukoZaiJur = Format(typGenZaiko.YukoJur, gstrFmtJurSyosuDisp)

                    ' The global flag decides whether available stock (Yuko) or actual stock
                    ' (Jitu) is tested.
                    If gkinoJYU_PRIORITY_YUKOZAIKO Then

                        ' The minimum-stock threshold applies only when the requested length
                        ' equals the standard length. Any other length only has to stay above
                        ' zero. Example: with Std_Sunpou 6000, SaiteiZai_Jur 500 and YukoJur 400,
                        ' length 6000 gives 100, but length 4000 gives 0 because 400 is above 0.
                        If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                            ' Stock exactly equal to the minimum passes: YukoJur 500 against
                            ' SaiteiZai_Jur 500 returns 0.
                            If typGenZaiko.SaiteiZai_Jur <= typGenZaiko.YukoJur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の有効在庫重量が、最低在庫を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiJur & _
                                            " 、有効在庫重量＝ " & strYukoZaiJur & " ）"
                            End If
                        Else
                            ' Zero counts as a shortfall: YukoJur 0, or a negative value, sets 100
                            ' and the message.
                            If 0 < typGenZaiko.YukoJur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の有効在庫重量が、0を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiJur & _
                                            " 、有効在庫重量＝ " & strYukoZaiJur & " ）"
                            End If
                        End If

                    Else

                        ' This is the same length rule as the available-stock branch, applied to
                        ' actual stock weight.
                        If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                            If typGenZaiko.SaiteiZai_Jur <= typGenZaiko.JituJur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の実在庫重量が、最低在庫を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiJur & _
                                            " 、有効在庫重量＝ " & strYukoZaiJur & " ）"
                            End If
                        Else
                            ' For a non-standard length, actual weight must be strictly positive
                            ' to pass.
                            If 0 < typGenZaiko.JituJur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の実在庫重量が、0を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiJur & _
                                            " 、有効在庫重量＝ " & strYukoZaiJur & " ）"
                            End If
                        End If

                    End If

                Else

                    ' The count branch formats quantities with the count display format instead of
                    ' the weight format.
                    strJituZaiSur = Format(typGenZaiko.JituSur, gstrFmtSurSyosuDisp)
                    strYukoZaiSur = Format(typGenZaiko.YukoSur, gstrFmtSurSyosuDisp)

                    If gkinoJYU_PRIORITY_YUKOZAIKO Then

                        ' This branch uses the same standard-length rule, comparing the available
                        ' count to the count minimum.
                        If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                            If typGenZaiko.SaiteiZai_Sur <= typGenZaiko.YukoSur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の有効在庫員数が、最低在庫を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiSur & _
                                            " 、有効在庫重量＝ " & strYukoZaiSur & " ）"
                            End If
                        Else
                            If 0 < typGenZaiko.YukoSur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の有効在員数が、0割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫重量＝ " & strJituZaiSur & _
                                            " 、有効在庫重量＝ " & strYukoZaiSur & " ）"
                            End If
                        End If

                    Else

                        ' Actual count is tested here against the count minimum, or against zero
                        ' for non-standard lengths.
                        If PI_Sunpou4 = typGenZaiko.Std_Sunpou Then
                            If typGenZaiko.SaiteiZai_Sur <= typGenZaiko.JituSur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の実在庫員数が、最低在庫を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫員数＝ " & strJituZaiSur & _
                                            " 、有効在庫員数＝ " & strYukoZaiSur & " ）"
                            End If
                        Else
                            If 0 < typGenZaiko.JituSur Then
                                GoTo LABEL_WARN0
                            Else
                                intRetCode = 100
                                PO_ErrMsg = "倉庫＝ " & PI_SoukoRm & _
                                            " 、商品コード＝ " & PI_HinCd & vbCrLf & _
                                            "寸法１＝ " & CStr(PI_Sunpou1) & _
                                            " 、寸法２＝ " & CStr(PI_Sunpou2) & _
                                            " 、寸法３＝ " & CStr(PI_Sunpou3) & _
                                            " 、長さ＝ " & CStr(PI_Sunpou4) & vbCrLf & _
                                            " の商品の実在庫員数が、0を割り込んでいます。" & vbCrLf & _
                                            "（最新実在庫員数＝ " & strJituZaiSur & _
                                            " 、有効在庫員数＝ " & strYukoZaiSur & " ）"
                            End If
                        End If

                    End If

                End If

                ' Only the warning paths reach this return, with 100. Every passing comparison
                ' jumps to LABEL_WARN0 instead.
                Return intRetCode

LABEL_WARN0:
                ' This label is also reached when CalcGenZaiko returns any value other than -255
                ' or C_NORMAL. It then falls through to the final return with 0.
                intRetCode = 0
            End If

        Catch objException As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' ZaikoCheck2. intRetCode is not reset here.
            Dim st As StackTrace = New StackTrace()
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try

        Return intRetCode

    End Function

    ''' <summary>
    ''' Finalises m_UriNew.Bd before saving. It spreads each rate's tax remainder onto one detail
    ''' row, numbers new rows, and appends per-rate tax lines marked Add, Upd, Skip or Del. Returns
    ''' C_NORMAL on success, or -255 with PO_ErrMsg set when an exception occurs.
    ''' </summary>
    Private Function UpdateBdList(ByRef PO_ErrMsg As String) As Integer
        Dim intRetCode As Integer = -255

        Dim intNxtMeiSeq As Integer
        Dim i As Integer
        Dim typUriBD As CLS_D11_Uri.gtypUriBd = Nothing
        Dim strDenKu As String = ""
        ' Tax lines take line numbers starting at gunyTAX_LAST_LINE_NO, and each later rate gets
        ' the next number.
        Dim intNxtLineNo As Integer = gunyTAX_LAST_LINE_NO

        Try
            PO_ErrMsg = ""

            'シーケンス連番の開始値を取得
            If m_Mode = MyMode.Add_2 Then
                ' In Add_2 mode numbering starts at 1. Otherwise it continues after the stored
                ' maximum: if Max_MEI_SEQ is 7, new rows get 8, 9 and so on, which keeps them
                ' clear of stored rows.
                intNxtMeiSeq = 0
            Else
                intNxtMeiSeq = m_UriOld.Max_MEI_SEQ
            End If
            ' This refreshes g_TotalByZeirit, which both tax sections below read.
            Call CalcDenpyoZei(True)
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse
                    m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti OrElse
                    m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If g_TotalByZeirit.Count > 0 Then
                    For i = 0 To g_TotalByZeirit.Count - 1
                        'テーブル中に集計データの消費税率からの掛け率に一致する行があるか？
                        For j As Integer = 0 To m_UriNew.Bd.Count - 1
                            If m_UriNew.Bd(j).DelChk = False Then
                                typUriBD = m_UriNew.Bd(j)
                                If g_TotalByZeirit(i).KAZEI_CD = typUriBD.KAZEI_CD AndAlso _
                                        (g_TotalByZeirit(i).ZEIRIT = typUriBD.ZEIRIT) Then
                                    'OK
                                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                        ' In DenUti mode the remainder moves from ZEIOFF to ZEI,
                                        ' so their sum is unchanged. Example: ZEIOFF 1000, ZEI 100
                                        ' and HasuuZei 2 become 998 and 102. In the other two
                                        ' modes only ZEI increases.
                                        typUriBD.ZEIOFF -= g_TotalByZeirit(i).HasuuZei
                                        typUriBD.ZEI += g_TotalByZeirit(i).HasuuZei
                                        typUriBD.IKKATUZEI = g_TotalByZeirit(i).IKKATUZEI
                                    Else
                                        typUriBD.ZEI += g_TotalByZeirit(i).HasuuZei
                                    End If
                                    m_UriNew.Bd(j) = typUriBD
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                End If
            End If

            ' Only undeleted rows with MEI_SEQ 0 get a number. Rows that already have one keep it,
            ' and deleted rows are left at 0.
            For i = 0 To m_UriNew.Bd.Count - 1
                If m_UriNew.Bd(i).DelChk = False Then
                    typUriBD = m_UriNew.Bd(i)
                    If typUriBD.MEI_SEQ = 0 Then
                        intNxtMeiSeq += 1
                        typUriBD.MEI_SEQ = intNxtMeiSeq
                    End If
                    m_UriNew.Bd(i) = typUriBD
                End If
            Next i
            ' Tax lines get DENKU_CD "971" when GENKAKE_FL is Cash, and "961" for any other value.
            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    strDenKu = "971"
                Case Else
                    strDenKu = "961"
            End Select

            ' Only DenSoto and DenMeisaiSoto get separate tax lines. Every other tax mode goes to
            ' the ElseIf below, which removes stored tax lines when not in Add_2 mode.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto _
                    OrElse m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If g_TotalByZeirit.Count > 0 Then
                    '集計テーブルを消費税率順にソート　▲部分に対して消費税計上
                    Dim TotalByZeiritS() As typTotalByZeirit = (From n In g_TotalByZeirit Order By n.KAZEI_CD, n.ZEIRIT).ToArray
                    For i = 0 To TotalByZeiritS.Count - 1
                        Dim matchFg As Boolean = False
                        ' Rates of zero get no tax line, but their index still counts. If the
                        ' first sorted rate is 0, the next rate (i = 1) is numbered
                        ' gunyTAX_LAST_LINE_NO + 1.
                        If TotalByZeiritS(i).ZEIRIT <> 0 Then
                            ' This searches the stored tax lines for one with the same KAZEI_CD
                            ' and ZEIRIT. On a match, typUriBD holds that row, keeping its
                            ' MEI_SEQ.
                            For j = 0 To m_TaxLineOldData.Count - 1
                                typUriBD = m_TaxLineOldData(j)
                                If typUriBD.KAZEI_CD = TotalByZeiritS(i).KAZEI_CD AndAlso _
                                            typUriBD.ZEIRIT = TotalByZeiritS(i).ZEIRIT Then
                                    matchFg = True
                                    Exit For
                                End If
                            Next
                            ' When editing, a matched stored line is reused and marked for update.
                            ' In Add_2 mode, or with no match, a fresh row is initialised and
                            ' given the next MEI_SEQ.
                            If m_Mode <> MyMode.Add_2 AndAlso matchFg <> False Then
                                If i <> 0 Then
                                    intNxtLineNo += 1
                                End If
                                typUriBD.LINE_NO = intNxtLineNo
                                typUriBD.DENKU_CD = strDenKu
                                typUriBD.HIN_CD = gunyZEI_CD
                                typUriBD.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                typUriBD.HIN_SYU_CD = m_sHinSyuCd_Zei
                                typUriBD.KAZEI_CD = TotalByZeiritS(i).KAZEI_CD
                                typUriBD.ZEIRIT = CInt(TotalByZeiritS(i).ZEIRIT)
                                typUriBD.IKKATUZEI = TotalByZeiritS(i).IKKATUZEI
                                typUriBD.INPMAN = gstrInpMan
                                ' In Delete_2 mode a reused tax line is marked Del, and a fresh
                                ' one is marked Skip so it is not written.
                                If m_Mode = MyMode.Delete_2 Then
                                    typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                Else
                                    typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd
                                End If
                            Else
                                typUriBD.Initialize()
                                intNxtMeiSeq += 1
                                If i <> 0 Then
                                    intNxtLineNo += 1
                                End If
                                typUriBD.MEI_SEQ = intNxtMeiSeq
                                typUriBD.LINE_NO = intNxtLineNo
                                typUriBD.DENKU_CD = strDenKu
                                typUriBD.HIN_CD = gunyZEI_CD
                                typUriBD.HIN_NM1 = C_URI_DENPYOUZEI_HINMEI
                                typUriBD.HIN_SYU_CD = m_sHinSyuCd_Zei
                                typUriBD.KAZEI_CD = TotalByZeiritS(i).KAZEI_CD
                                typUriBD.ZEIRIT = CInt(TotalByZeiritS(i).ZEIRIT)
                                typUriBD.IKKATUZEI = TotalByZeiritS(i).IKKATUZEI
                                typUriBD.INPMAN = gstrInpMan
                                If m_Mode = MyMode.Delete_2 Then
                                    typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Skip
                                Else
                                    typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
                                End If
                            End If
                            ' Tax lines are appended after the numbering loop above, which is why
                            ' their MEI_SEQ is set directly here.
                            m_UriNew.Bd.Add(typUriBD)
                        End If

                    Next
                End If
                ' A stored tax line whose MEI_SEQ appears in no row of m_UriNew.Bd, including the
                ' tax lines just appended, is appended with Del. An example is a rate no longer
                ' present on the slip.
                For i = 0 To m_TaxLineOldData.Count - 1
                    Dim delFg As Boolean = True
                    typUriBD = m_TaxLineOldData(i)
                    For j = 0 To m_UriNew.Bd.Count - 1
                        If typUriBD.MEI_SEQ = m_UriNew.Bd(j).MEI_SEQ Then
                            delFg = False
                            Exit For
                        End If
                    Next
                    If delFg = True Then
                        typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        m_UriNew.Bd.Add(typUriBD)
                    End If
                Next

            ElseIf m_Mode <> MyMode.Add_2 Then
                If m_TaxLineOldData.Count > 0 Then
                    For i = 0 To m_TaxLineOldData.Count - 1
                        typUriBD = m_TaxLineOldData(i)
                        typUriBD.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                        m_UriNew.Bd.Add(typUriBD)
                    Next
                End If
            End If
            ' C_NORMAL is returned only when every step above completed without an exception.
            intRetCode = C_NORMAL

        Catch objException As Exception
            Dim st As StackTrace = New StackTrace()
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod().Name

        End Try
        Return intRetCode

    End Function

#Region "同時入力仕入"

    ''' <summary>
    ''' Routes each undeleted detail row by priority. A non-zero JMEI_SEQ goes to the order-linked
    ''' helper, then a non-zero SIR_DATA_NO to the existing-purchase helper, then a non-blank
    ''' SIRSK_CD to the new-purchase helper. The first negative result from a helper ends the loop
    ''' with -255 and keeps that helper's message.
    ''' </summary>
    Private Function SetDoujiSirInfo(ByRef PO_ErrMsg As String) As Integer
        SetDoujiSirInfo = -255
        PO_ErrMsg = ""

        For intCntBd As Integer = 0 To m_UriNew.Bd.Count - 1
            If m_UriNew.Bd(intCntBd).DelChk Then Continue For

            If m_UriNew.Bd(intCntBd).JMEI_SEQ <> 0 Then
                '受注
                If Add_DoujiSir_FromJyuMei(intCntBd, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            ElseIf m_UriNew.Bd(intCntBd).SIR_DATA_NO <> 0 Then
                '既存仕入
                If Add_DoujiSir_Edit(intCntBd, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            Else
                '独立仕入
                If Trim(m_UriNew.Bd(intCntBd).SIRSK_CD) = "" Then
                    ' Rows that have no order link, no purchase number and no supplier code need
                    ' no purchase record and are skipped.
                    GoTo LOOPEND
                End If
                If Add_DoujSir_New(intCntBd, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            End If

' This label only leads to the next row.
LOOPEND:
        Next

        ' Success returns 0 here, not C_NORMAL.
        SetDoujiSirInfo = 0

    End Function

    '***********************************************************************
    '*　機能：登録されるべき仕入リストに追加
    '*        受注発注が指定された行
    '*　入力：PI_bdIdx - bdIndex
    '*
    '*　戻り：0-正常終了, 上記以外-異常終了
    '*
    '*　備考：
    '***********************************************************************
    Private Function Add_DoujiSir_FromJyuMei(PI_bdIdx As Integer,
                                     ByRef PO_ErrMsg As String) As Integer

        Add_DoujiSir_FromJyuMei = -255
        PO_ErrMsg = ""

        'まず入荷発注があるか？
        Dim intErrNum As Com01Def.Com01Err
        Dim strSQL As String
        Dim typDs As DataSet = Nothing

        ' Looks up the order body row linked to this sales row's order number and order line,
        ' limited to the current company.
        strSQL = "SELECT HDATA_NO, HMEI_SEQ FROM D22_HTU_BD "
        strSQL += "WHERE "
        strSQL += " JDATA_NO = " & m_UriNew.Bd(PI_bdIdx).JDATA_NO & " AND "
        strSQL += " JMEI_SEQ = " & m_UriNew.Bd(PI_bdIdx).JMEI_SEQ & " AND "
        strSQL += " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

        typDs = New DataSet
        intErrNum = gcnnMain.ExecuteAdapter(strSQL, typDs, "")
        If intErrNum <> Com01Def.Com01Err.Ok Then
            ' Inv (no linked order row) returns 0, which the caller treats as success with nothing
            ' to add.
            If intErrNum = Com01Def.Com01Err.Inv Then
                Return 0
            Else
                PO_ErrMsg = "発注ボディの読み込みに失敗しました"
                Exit Function
            End If
        End If

        Dim intHDataNo As Integer
        Dim intHMeiSeq As Integer

        ' Only the first returned row is used if more than one matches.
        intHDataNo = CInt(typDs.Tables(0).Rows(0)("HDATA_NO"))
        intHMeiSeq = CInt(typDs.Tables(0).Rows(0)("HMEI_SEQ"))

        strSQL = "SELECT DATA_NO FROM D32_SIR_BD "
        strSQL += "WHERE "
        strSQL += " HDATA_NO = " & intHDataNo & " AND "
        strSQL += " HMEI_SEQ = " & intHMeiSeq & " AND "
        strSQL += " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

        typDs = New DataSet
        intErrNum = gcnnMain.ExecuteAdapter(strSQL, typDs, "")
        ' Any negative result aborts with -255. Inv is handled below as "no purchase body yet".
        If intErrNum < 0 Then
            PO_ErrMsg = "仕入ボディの読み込みに失敗しました"
            Exit Function
        End If

        ' No purchase exists yet for the order line. m_DoujiSir_New_HtuRelay is reinitialised and
        ' refilled by GetMinyuuHtuOnJDataNo, so each such row overwrites the data stored by the
        ' previous one.
        If intErrNum = Com01Def.Com01Err.Inv Then

            '入荷発注あり
            'AddNewに向けて主キー格納
            m_DoujiSir_New_HtuRelay.Initialize()
            If GetMinyuuHtuOnJDataNo(m_UriNew.Bd(PI_bdIdx).JDATA_NO, m_DoujiSir_New_HtuRelay, PO_ErrMsg) < 0 Then
                Exit Function
            End If

            Add_DoujiSir_FromJyuMei = C_NORMAL
            Exit Function
        End If

        '仕入ボディあり

        Dim blnMatch As Boolean = False
        ' An existing purchase body is found: its DATA_NO is added to m_DoujiSir_Edit unless
        ' already listed. Slot 0 of the list stays unused.
        Dim intSirDataNo As Integer = CInt(typDs.Tables(0).Rows(0)("DATA_NO"))
        For i As Integer = 1 To m_DoujiSir_Edit.Length - 1
            If m_DoujiSir_Edit(i).SIR_DATA_NO = intSirDataNo Then
                blnMatch = True
                Exit For
            End If
        Next i
        If Not blnMatch Then
            Dim intCnt As Integer = m_DoujiSir_Edit.Length
            ReDim Preserve m_DoujiSir_Edit(intCnt)

            m_DoujiSir_Edit(intCnt).SIRSK_CD = m_UriNew.Bd(PI_bdIdx).SIRSK_CD
            m_DoujiSir_Edit(intCnt).SIRSK_RM = m_UriNew.Bd(PI_bdIdx).SIRSK_RM
            m_DoujiSir_Edit(intCnt).SIR_DATA_NO = intSirDataNo
        End If

        Add_DoujiSir_FromJyuMei = C_NORMAL

    End Function

    '***********************************************************************
    '*　機能：登録されるべき仕入リストに追加
    '*        既存仕入データを変更の場合
    '*　入力：PI_bdIdx - bdIndex
    '*
    '*　戻り：0-正常終了, 上記以外-異常終了
    '*
    '*　備考：
    '***********************************************************************
    Private Function Add_DoujiSir_Edit(PI_bdIdx As Integer,
                               ByRef PO_ErrMsg As String) As Integer

        Add_DoujiSir_Edit = -255
        PO_ErrMsg = ""

        '重複確認
        Dim intRetCode As Integer
        Dim blnMatch As Boolean = False

        ' A purchase number already in the list is not looked up again, so several rows sharing
        ' one SIR_DATA_NO produce one entry.
        For i As Integer = 1 To m_DoujiSir_Edit.Length - 1
            If m_DoujiSir_Edit(i).SIR_DATA_NO = m_UriNew.Bd(PI_bdIdx).SIR_DATA_NO Then
                blnMatch = True
                Exit For
            End If
        Next i

        If Not blnMatch Then
            ''データの取得
            intRetCode = Seek_D31_SIR_HD_2(m_UriNew.Bd(PI_bdIdx).SIR_DATA_NO, PO_ErrMsg)
            Select Case intRetCode
                Case Com01Def.Com01Err.Ok
                    GoTo LABEL_SETTEIE

                Case Com01Def.Com01Err.Inv
                    GoTo LABEL_END

                Case Else
                    Exit Function

            End Select

' This label is reached only from the Ok case. The Inv case jumps past it to LABEL_END.
LABEL_SETTEIE:
            Dim intCnt As Integer = m_DoujiSir_Edit.Length
            ReDim Preserve m_DoujiSir_Edit(intCnt)

            m_DoujiSir_Edit(intCnt).SIRSK_CD = m_UriNew.Bd(PI_bdIdx).SIRSK_CD
            m_DoujiSir_Edit(intCnt).SIRSK_RM = m_UriNew.Bd(PI_bdIdx).SIRSK_RM
            m_DoujiSir_Edit(intCnt).SIR_DATA_NO = m_UriNew.Bd(PI_bdIdx).SIR_DATA_NO

        End If

LABEL_END:
        Add_DoujiSir_Edit = C_NORMAL

    End Function

    '***********************************************************************
    '*　機能：登録されるべき仕入リストに追加
    '*        新規登録の場合
    '*　入力：PI_bdIdx - bdIndex
    '*
    '*　戻り：0-正常終了, 上記以外-異常終了
    '*
    '*　備考：
    '***********************************************************************
    Private Function Add_DoujSir_New(PI_bdIdx As Integer,
                             ByRef PO_ErrMsg As String) As Integer

        Add_DoujSir_New = -255
        PO_ErrMsg = ""

        Dim blnMatch As Boolean = False

        ' blnMatch was just set to False, so the duplicate search always runs.
        If blnMatch = False Then
            ' Suppliers are deduplicated by trimmed code: three rows with the same supplier code
            ' produce a single entry.
            For i As Integer = 1 To m_DoujiSir_New.Length - 1
                If m_DoujiSir_New(i).SIRSK_CD = Trim(m_UriNew.Bd(PI_bdIdx).SIRSK_CD) Then
                    blnMatch = True
                    Exit For
                End If
            Next i
        End If

        If Not blnMatch Then
            Dim intCnt As Integer = m_DoujiSir_New.Length
            ReDim Preserve m_DoujiSir_New(intCnt)

            With m_DoujiSir_New(intCnt)
                ' Only the trimmed supplier code and name are stored; this entry records no link
                ' back to the detail row.
                .SIRSK_CD = Trim(m_UriNew.Bd(PI_bdIdx).SIRSK_CD)
                .SIRSK_RM = Trim(m_UriNew.Bd(PI_bdIdx).SIRSK_RM)
            End With
        End If

        Add_DoujSir_New = C_NORMAL

    End Function
#End Region

#End Region

End Class
