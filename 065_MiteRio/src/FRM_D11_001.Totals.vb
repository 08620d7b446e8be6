' Keeps the derived values of the main grid in step with its rows: it numbers live records,
' switches each row's code to match the cash flag, and recomputes slip totals. Every routine walks
' spd1_Main in blocks of m_SpdInfo.DanSuu physical rows, with field offsets taken from
' m_SpdInfo.Fld. A record whose field 0 flag is set counts as deleted and is skipped. RefreshTotal
' sums live rows into m_BdTotal and into the per-rate list g_TotalByZeirit through
' AddToTotalByZeirit. Only after that does CalcDenpyoZei fill each bucket's tax, which the summary
' labels then read. Failures are shown in a message box or returned through a ByRef message, never
' rethrown.
Option Strict On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.ElementGrid
Imports LornefenLib

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "変数定義"
    '共通項目

#End Region


#Region "スプレッドサブルーチン"
    ''' <summary>
    ''' Writes a running number into the row header of the first physical row of each record block,
    ''' counting only live records. Example: DanSuu=2, RowCount=6 and RowAdd on give intRow=5-2=3,
    ''' so the loop runs 0 To 2 Step 2 over blocks 0 and 2, and the entry block at rows 4-5 stays
    ''' unnumbered.
    ''' </summary>
    Private Sub SpdReNumber()
        Dim strErrMsg As String = ""

        Dim intRow As Integer
        Dim intDataNo As Integer = 0      '伝票データの行インデックス

        Try
            '行数を設定する
            intRow = Me.spd1_Main.RowCount - 1
            ' When rows may be added, the last block is the blank entry block, so it is excluded
            ' from numbering.
            If (m_GamenKyoka.RowAdd) Then
                intRow -= m_SpdInfo.DanSuu
            End If

            ' The loop's upper bound is the start of the last complete block, so every intRowIdx
            ' is the first row of a record.
            With m_SpdInfo
                '－－－－－－－－－－－－－－－－－－－
                ' 伝票データにセット
                '－－－－－－－－－－－－－－－－－－－
                For intRowIdx As Integer = 0 To intRow - .DanSuu + 1 Step .DanSuu
                    '削除データ行の場合
                    If (SpdComm.GetCellValue_Boolean(Me.spd1_Main, intRowIdx + .Fld(0).Dan, .Fld(0).Retu)) Then
                        ' A deleted record gets an empty header and does not advance the count, so
                        ' numbers stay contiguous. Example: if block 0 is deleted and block 2 is
                        ' live, header 2 shows 1.
                        Me.spd1_Main.RowHeader.Cells(intRowIdx, 0).Value = ""
                    Else
                        intDataNo += 1
                        Me.spd1_Main.RowHeader.Cells(intRowIdx, 0).Value = intDataNo
                    End If
                Next intRowIdx
            End With

        Catch ex As System.Exception
            ' The message carries the exception text, the declaring type and the method name, and
            ' is shown in Finally.
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine + objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + objStackFrame.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the code in field 46 of every block to the member of its pair that matches
    ''' m_Target.GENKAKE_FL: Cash gives the 52x code, and any other value gives the 51x code. "590"
    ''' is kept as it is. The matching name from m_DenkuUri is then written to field 4. Returns 0
    ''' when every block passes. Otherwise it returns -255 with PO_ErrMsg set and stops at the first
    ''' failing block, so earlier blocks keep their rewritten values.
    ''' </summary>
    Private Function SpdReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer
        Const C_NORMAL_END As Integer = 0

        Dim intReturn As Integer = -255

        Try
            Dim intRowCount As Integer = Me.spd1_Main.RowCount - 1
            Dim intRowIdx As Integer
            Dim strDenku As String
            Dim intDenkuIdx As Integer
            With m_SpdInfo
                For intRowIdx = 0 To intRowCount - .DanSuu + 1 Step .DanSuu
                    strDenku = SpdComm.GetCellValue_String(Me.spd1_Main, intRowIdx + .Fld(46).Dan, .Fld(46).Retu)
                    ' Either code of a pair maps to the same result, so running the method twice
                    ' changes nothing more. Example: "511" with Cash becomes "521", and "521" with
                    ' a non-cash flag becomes "511".
                    Select Case strDenku
                        Case "510", "520"
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                strDenku = "520"
                            Else
                                strDenku = "510"
                            End If
                        Case "511", "521"
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                strDenku = "521"
                            Else
                                strDenku = "511"
                            End If
                        Case "512", "522"
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                strDenku = "522"
                            Else
                                strDenku = "512"
                            End If
                        Case "513", "523"
                            If m_Target.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                                strDenku = "523"
                            Else
                                strDenku = "513"
                            End If
                        Case "590"
                            '処理なし
                        Case Else
                            ' Any code outside the listed pairs and "590" aborts the whole pass.
                            PO_ErrMsg = "システムエラーです。" + vbNewLine + "表示中の伝票の明細に予期しない伝区「" + strDenku + "」が設定されています。"
                            Return intReturn
                    End Select

                    ' A result of -1 means the code has no entry in m_DenkuUri, which also aborts
                    ' the pass.
                    intDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuUri, strDenku)
                    If (intDenkuIdx = -1) Then
                        PO_ErrMsg = "システムエラーです。" + vbNewLine + "伝区マスタに伝区コード＝" + strDenku + "のレコードがありません。"
                        Return intReturn
                    End If

                    ' The code and its DENKU_RM name are written together, so field 4 always
                    ' matches field 46.
                    SpdComm.SetCellValue_String(Me.spd1_Main, intRowIdx + .Fld(46).Dan, .Fld(46).Retu, strDenku, False)
                    SpdComm.SetCellValue_String(Me.spd1_Main, intRowIdx + .Fld(4).Dan, .Fld(4).Retu, m_DenkuUri(intDenkuIdx).DENKU_RM, False)
                Next intRowIdx
            End With
            ' The method reaches this line only when every block passed both checks.
            intReturn = C_NORMAL_END
        Catch ex As Exception
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbNewLine + vbNewLine + objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + objStackFrame.GetMethod.Name
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Recomputes all slip totals from the grid and shows them. It returns 0 on success, -100 when
    ''' GENKA or KIN falls outside the allowed range or an OverflowException occurs, and -255 after
    ''' any other exception. With PI_FirstRow given, an overflow zeroes that block's amounts and
    ''' recomputes once.
    ''' </summary>
    Private Function RefreshTotal(Optional ByVal PI_FirstRow As Integer = -1) As Integer
        Dim intReturn As Integer = -255
        Dim strErrMsg As String = ""

        Dim intLastRow As Integer
        Dim intRowIdx As Integer
        Dim curUri_Insu As Decimal
        Dim curGenka As Decimal
        Dim curKin As Decimal
        Dim intZeirit As Integer
        Dim curZeioff As Decimal
        Dim curZei As Decimal
        Dim curJDataNo As Integer
        Dim curJDataMei As Integer
        Dim strKazeiCd As String
        Dim strKazeiRm As String
        Dim blnOverFlowed As Boolean

        '出荷情報テーブルのコピーを作成（出荷情報の退避用）
        Dim SyukkaInfoWk As New List(Of CLS_D06_Jyu.gtypSyukkaInfo)(m_SyukkaInfo)
        ' Sold quantities are added into this list and written back by index, and m_SyukkaInfo
        ' itself is never assigned here. Each refresh therefore starts again from the stored
        ' shipping figures.
        Dim udtWk_Info As New CLS_D06_Jyu.gtypSyukkaInfo

        ' Both accumulators are cleared first, so repeated refreshes do not double-count.
        Try
            '合計保存領域を初期化
            m_BdTotal.Initialize()
            '伝票レベルの税額集計変数を初期化
            g_TotalByZeirit.Clear()

            intLastRow = Me.spd1_Main.RowCount - 1
            '行追加可の場合、未入力行（最終行）は対象外
            If (m_GamenKyoka.RowAdd) Then
                ' As in SpdReNumber, the trailing entry block is left out of the totals.
                intLastRow -= m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                For intRowIdx = 0 To intLastRow - .DanSuu + 1 Step .DanSuu
                    ' Only live records count. Fields 43 and 45 identify the shipping record that
                    ' the row's quantity belongs to.
                    If (Not SpdComm.GetCellValue_Boolean(Me.spd1_Main, intRowIdx + .Fld(0).Dan, .Fld(0).Retu)) Then
                        curJDataNo = SpdComm.GetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(43).Dan, .Fld(43).Retu)
                        curJDataMei = SpdComm.GetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(45).Dan, .Fld(45).Retu)
                        curUri_Insu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, intRowIdx + .Fld(25).Dan, .Fld(25).Retu)
                        curGenka = SpdComm.GetCellValue_Decimal(Me.spd1_Main, intRowIdx + .Fld(34).Dan, .Fld(34).Retu)
                        curKin = SpdComm.GetCellValue_Decimal(Me.spd1_Main, intRowIdx + .Fld(36).Dan, .Fld(36).Retu)

                        intZeirit = SpdComm.GetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(48).Dan, .Fld(48).Retu)
                        curZeioff = SpdComm.GetCellValue_Decimal(Me.spd1_Main, intRowIdx + .Fld(49).Dan, .Fld(49).Retu)
                        curZei = SpdComm.GetCellValue_Decimal(Me.spd1_Main, intRowIdx + .Fld(50).Dan, .Fld(50).Retu)

                        strKazeiCd = SpdComm.GetCellValue_String(Me.spd1_Main, intRowIdx + .Fld(47).Dan, .Fld(47).Retu)

                        strKazeiRm = SpdComm.GetCellValue_String(Me.spd1_Main, intRowIdx + .Fld(41).Dan, .Fld(41).Retu)

                        '伝票全体の合計に明細の値を加算
                        With m_BdTotal
                            ' LineCnt ends as the number of live records.
                            .LineCnt += 1
                            .GENKA += curGenka
                            .KIN += curKin
                            .ZEIOFF += curZeioff
                            .ZEI += curZei

                        End With
                        ' The same row amounts also go into the bucket for this tax rate and tax
                        ' code.
                        AddToTotalByZeirit(strKazeiCd, strKazeiRm, intZeirit, curKin, curZeioff, curZei)
                        '出荷情報ワークテーブルの該当出荷レコードに売上数量を加算
                        For intSKDataIdx As Integer = 0 To SyukkaInfoWk.Count - 1
                            '明細が一致する出荷レコードを探す
                            udtWk_Info = SyukkaInfoWk(intSKDataIdx)
                            ' The first record with the same JDATA_NO and JMEI_SEQ receives the
                            ' quantity. Several grid rows for one order line accumulate into the
                            ' same record, and a row with no match adds nothing.
                            If udtWk_Info.JDATA_NO = curJDataNo And
                               udtWk_Info.JMEI_SEQ = curJDataMei Then
                                udtWk_Info.Uri_Insu += curUri_Insu
                                SyukkaInfoWk(intSKDataIdx) = udtWk_Info
                                Exit For
                            End If
                        Next
                    End If
                Next

                '－－－－－－－－－－－－－－－－－－－－－－－
                '　明細の出荷区分を設定
                '－－－－－－－－－－－－－－－－－－－－－－－
                Dim enSyukkaOK As FKDef.genmSyukkaFl
                ' This needs a second pass, because a row's status depends on the quantity summed
                ' from every row of the same order line, which is known only after the first pass.
                For intRowIdx = 0 To intLastRow - .DanSuu + 1 Step .DanSuu
                    If (Not SpdComm.GetCellValue_Boolean(Me.spd1_Main, intRowIdx + .Fld(0).Dan, .Fld(0).Retu)) Then
                        curJDataNo = SpdComm.GetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(43).Dan, .Fld(43).Retu)
                        curJDataMei = SpdComm.GetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(45).Dan, .Fld(45).Retu)

                        For intSKDataIdx As Integer = 0 To SyukkaInfoWk.Count - 1
                            '伝票・行が一致する出荷レコードを探す
                            udtWk_Info = SyukkaInfoWk(intSKDataIdx)
                            If udtWk_Info.JDATA_NO = curJDataNo And
                               udtWk_Info.JMEI_SEQ = curJDataMei Then
                                ' Example: with JYU_INSU 10, the pair Other 4 + Uri 6 = 10 gives
                                ' All, 0 + 0 gives Mi, and 4 + 3 gives Itibu. A JYU_INSU of 0 or
                                ' less yields All even when nothing shipped, because this test
                                ' runs first.
                                If udtWk_Info.JYU_INSU <= udtWk_Info.SyukkaInsu_Other + udtWk_Info.Uri_Insu Then
                                    enSyukkaOK = FKDef.genmSyukkaFl.All
                                ElseIf udtWk_Info.SyukkaInsu_Other + udtWk_Info.Uri_Insu = 0 Then
                                    enSyukkaOK = FKDef.genmSyukkaFl.Mi
                                Else
                                    enSyukkaOK = FKDef.genmSyukkaFl.Itibu
                                End If
                                ' A row with no matching shipping record keeps whatever value
                                ' field 84 already had.
                                SpdComm.SetCellValue_Integer(Me.spd1_Main, intRowIdx + .Fld(84).Dan, .Fld(84).Retu, enSyukkaOK, False)
                                Exit For
                            End If
                        Next
                    End If
                Next
                '消費税を計算
                CalcDenpyoZei()

                '画面の集計部に値をセットする
                With m_BdTotal
                    ' The tax has already been computed by CalcDenpyoZei, because the IKKATUZEI
                    ' values read below are set there.
                    SetNumericLabelText(Me.lblInpKinSum, .KIN, "")
                    With Me.txtZeiSum
                        .Value = Decimal.Zero
                        ' The tax total is the sum of the rounded tax in each bucket. The field is
                        ' set from code, then marked unmodified and read-only.
                        For intIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                            .Value += g_TotalByZeirit(intIdx).IKKATUZEI
                        Next
                        .Modified = False
                    End With
                    Me.txtZeiSum.ReadOnly = True

                    '外税の場合、入力合計金額に消費税を加算した額を表示
                    'それ以外の場合、入力合計金額をそのまま表示
                    Select Case m_Target.TAX_PROC_FL
                        ' For the two outside-tax modes, the grand total adds the bucket taxes to
                        ' KIN. Example: KIN 10000 with taxes of 800 and 100 shows 10900. Every
                        ' other mode shows KIN alone.
                        Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                            Dim curZeiSum As Decimal = Decimal.Zero
                            For intIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                                curZeiSum += g_TotalByZeirit(intIdx).IKKATUZEI
                            Next
                            SetNumericLabelText(Me.lblGokeiKin, .KIN + curZeiSum, "")
                        Case Else
                            SetNumericLabelText(Me.lblGokeiKin, .KIN, "")
                    End Select


                    '粗利額
                    SetNumericLabelText(Me.lblArariGak, .KIN - .GENKA, "")
                    '粗利率
                    Dim intArariRate As Integer = 0
                    ' A zero KIN leaves the rate at 0 and avoids dividing by zero. Example: KIN
                    ' 3000 and GENKA 1500 give (1500*100/3000) = 50.
                    If (.KIN <> 0) Then
                        intArariRate = CInt(COM07_RoundDecimal(CDbl((.KIN - .GENKA) * 100 / .KIN), 0, Com07.Com07_RoundKbn.UpDown, False))
                    End If
                    SetNumericLabelText(lblArariRitu, intArariRate, "")

                    'オーバーフロー可否判定
                    blnOverFlowed = True
                    With m_BdTotal
                        ' Both GENKA and KIN must lie from -999,999,999 to 9,999,999,999, as
                        ' coded. A value outside that range gives -100 without any exception being
                        ' thrown.
                        If -999999999D <= .GENKA AndAlso
                           .GENKA <= 9999999999D AndAlso
                           -999999999D <= .KIN AndAlso
                           .KIN <= 9999999999D Then
                            blnOverFlowed = False
                        End If
                    End With
                    If blnOverFlowed Then
                        intReturn = -100
                    Else
                        intReturn = 0
                    End If

                End With

            End With
        Catch ex As OverflowException
            ' An OverflowException anywhere in the block, such as in a Decimal sum or the CInt
            ' conversion, maps to the same -100 result.
            intReturn = -100
        Catch ex As Exception
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine + objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + objStackFrame.GetMethod.Name
        Finally
            ' On -100 a fixed message replaces any other. If a row was given, its amounts are
            ' zeroed and RefreshTotal runs again with the default -1, which cannot recurse
            ' further. The inner call shows its own messages, its result is ignored, and this call
            ' still returns -100.
            If intReturn = -100 Then
                strErrMsg = "入力した数値が大きすぎます。"
                If PI_FirstRow > -1 Then
                    '最初の金額エラーの行の金額だけゼロにする
                    ZeroClearWhenOverFlow(PI_FirstRow)
                    '集計
                    RefreshTotal()
                End If

            End If
            If (strErrMsg <> "") Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return intReturn
    End Function

    ''' <summary>
    ''' Finds the bucket with the same ZEIRIT and KAZEI_CD by linear search and adds the row's
    ''' amounts to it, or appends a new bucket. KAZEI_RM is taken from the first row of each bucket
    ''' and never updated. Example: (10, "A", 1000) and (10, "A", 500) give one bucket with KIN
    ''' 1500, while (8, "A", ...) adds a second bucket.
    ''' </summary>
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String, ByVal PI_KazeiUriRm As String, ByVal PI_Zeirit As Integer, ByVal PI_Kin As Decimal, ByVal PI_Zeioff As Decimal, ByVal PI_LineZei As Decimal)

        Dim strErrMsg As String = ""

        Dim intArrayIdx As Integer = -1

        Try
            If g_TotalByZeirit.Count > 0 Then
                For intIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                    If g_TotalByZeirit(intIdx).ZEIRIT = PI_Zeirit AndAlso
                        g_TotalByZeirit(intIdx).KAZEI_CD = PI_KazeiUriCd Then
                        intArrayIdx = intIdx
                        Exit For
                    End If
                Next
            End If

            ' The element is read, changed and then stored back by index, so the list holds the
            ' new sums.
            Dim udtTotal As New typTotalByZeirit
            If intArrayIdx = -1 Then
                '追加
                udtTotal.Initialize()
                udtTotal.ZEIRIT = PI_Zeirit
                udtTotal.KAZEI_CD = PI_KazeiUriCd
                udtTotal.KAZEI_RM = PI_KazeiUriRm
                udtTotal.KIN = PI_Kin
                udtTotal.ZEIOFF = PI_Zeioff
                udtTotal.ZEI = PI_LineZei
                g_TotalByZeirit.Add(udtTotal)
            Else
                '更新
                udtTotal = g_TotalByZeirit(intArrayIdx)
                udtTotal.KIN += PI_Kin
                udtTotal.ZEIOFF += PI_Zeioff
                udtTotal.ZEI += PI_LineZei
                g_TotalByZeirit(intArrayIdx) = udtTotal
            End If

        Catch ex As Exception
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine + objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + objStackFrame.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets IKKATUZEI and HasuuZei for each bucket in g_TotalByZeirit. The raw tax depends on
    ''' m_Target.TAX_PROC_FL and is rounded to whole units using m_Toksk.TAX_HSU_FL. HasuuZei is the
    ''' rounded tax minus the summed line taxes. With blnHasuuOnly, the existing IKKATUZEI is
    ''' rounded again and only the difference is recomputed.
    ''' </summary>
    Private Sub CalcDenpyoZei(Optional ByVal blnHasuuOnly As Boolean = False)

        Dim strErrMsg As String = ""
        Dim curZei As Decimal = Decimal.Zero
        Dim curKingaku As Decimal = Decimal.Zero
        Dim curHasuuZei As Decimal = Decimal.Zero

        Try
            ' An empty list leaves everything unchanged.
            If g_TotalByZeirit.Count > 0 Then
                For intIdx As Integer = 0 To g_TotalByZeirit.Count - 1
                    Dim udtTotal As New typTotalByZeirit
                    udtTotal = g_TotalByZeirit(intIdx)

                    If blnHasuuOnly = False Then
                        Select Case m_Target.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.DenUti
                                ' Tax is taken out of a tax-inclusive amount. Example: KIN 11000
                                ' at rate 10 gives 11000*10/110 = 1000.
                                curZei = udtTotal.KIN * udtTotal.ZEIRIT / (100 + udtTotal.ZEIRIT)
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                ' In this mode the slip tax is simply the sum of the line taxes,
                                ' so the difference comes out as 0 unless rounding changes it.
                                curZei = udtTotal.ZEI
                            Case Else
                                ' Tax is added on top of the amount. Example: KIN 10000 at rate 10
                                ' gives 1000.
                                curZei = udtTotal.KIN * udtTotal.ZEIRIT / 100
                        End Select

                    Else
                        curZei = udtTotal.IKKATUZEI
                    End If

                    curKingaku = udtTotal.ZEI
                    ' The value is rounded as a Double and converted back to Decimal.
                    curZei = CDec(COM07_RoundDecimal(CDbl(curZei), 0, CType(m_Toksk.TAX_HSU_FL, Com07.Com07_RoundKbn), False))
                    ' Example: a rounded slip tax of 1000 against line taxes summing to 998 gives
                    ' HasuuZei 2.
                    curHasuuZei = curZei - curKingaku

                    udtTotal.IKKATUZEI = curZei
                    udtTotal.HasuuZei = curHasuuZei
                    ' The updated bucket is stored back so the totals display in RefreshTotal sees
                    ' it.
                    g_TotalByZeirit(intIdx) = udtTotal
                Next
            End If

        Catch ex As Exception
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbNewLine + vbNewLine + objStackFrame.GetMethod.ReflectedType.ToString + vbNewLine + objStackFrame.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then
                System.Windows.Forms.MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets nine amount and quantity fields of the record starting at PI_FirstRow to zero: fields
    ''' 24, 25, 26 and 31 through 36. These include the quantity, GENKA and KIN that RefreshTotal
    ''' sums. PI_FirstRow must be the first row of a block, because each field's Dan offset is added
    ''' to it.
    ''' </summary>
    Private Sub ZeroClearWhenOverFlow(ByVal PI_FirstRow As Integer)
        With m_SpdInfo
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, Decimal.Zero, False)
            SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, Decimal.Zero, False)
        End With

    End Sub
#End Region


End Class
