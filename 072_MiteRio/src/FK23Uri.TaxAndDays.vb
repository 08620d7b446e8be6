' Prepares an in-memory sales slip for saving. It renumbers the detail lines, totals amount and
' tax per tax rate, works out the slip-level consumption tax and moves any rounding difference
' onto the first taxed line. It then appends a slip tax line and decides whether collection
' schedule data is rebuilt or only deleted. UpdateUriStruct drives this: it feeds each detail and
' its KihonLine into FK23_AddToTotalByZeirit, then passes the per-rate array to
' FK23_CalcDenpyoZei. FK23_CalcHosyoZanNissu calls FK23_CalcIdleNissu to take idle days out of the
' elapsed days. Each function starts its result at -255, sets 0 on success and returns error text
' through a ByRef string.
Option Explicit On

Imports MiteRio.FK01

Partial Public Module FK23Uri

#Region "メンバ変数"
#End Region

    ''' <summary>
    ''' D11_URI_HDからD11_URI_TMPへデータコピー後、自動計算項目のみDB更新
    ''' </summary>
    ''' <param name="PO_UriHd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateUriStruct(ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, ByRef PO_ErrMsg As String) As Integer
        ' Any Exit Try before the end of the Try, including both failing branches of the
        ' collection master lookup, leaves this -255 as the result.
        UpdateUriStruct = -255

        Dim typBdTotal As typBdTotal = Nothing
        Dim typTotalByZeirit() As typFK23TotalByZeirit
        Dim typTaxLine As typTaxLine = Nothing

        Dim typBd As CLS_D11_Uri.gtypUriBd = Nothing
        Dim typBdTax As CLS_D11_Uri.gtypUriBd = Nothing

        Dim i As Integer
        Dim bIsNotAlreadyBdZei As Boolean = False
        Dim VALID_HIN_CD As String = ""

        Try
            PO_ErrMsg = ""

            Call typBdTotal.Initialize()
            ' One initialized slot is created up front so the array is never empty when
            ' FK23_AddToTotalByZeirit scans it by rate; rates without a matching slot are appended
            ' after it.
            ReDim typTotalByZeirit(0)
            Call typTotalByZeirit(0).Initialize()
            Call typTaxLine.Initialize()

            Call typBdTax.Initialize()

            ''2.売上明細を１行づつ集計
            For i = 0 To PO_UriHd.Bd.Count - 1
                typBd = PO_UriHd.Bd(i)

                ' Lines are renumbered 1..n in list order on every call, so the third entry of Bd
                ' gets MEI_SEQ 3 and LINE_NO 3 whatever numbers it had before.
                typBd.MEI_SEQ = i + 1
                typBd.LINE_NO = typBd.MEI_SEQ  'データ移送の考え方として

                '行数
                typBdTotal.LineCnt += 1

                '合計金額
                typBdTotal.KIN += (typBd.KIN + typBd.KihonLine.KIN)

                'ステップ方式時に使用
                typBdTotal.ZEIOFF += (typBd.ZEIOFF + typBd.KihonLine.ZEIOFF)

                '税額をここで集計。端数処理は後で行う。
                typBdTotal.ZEI += (typBd.ZEI + typBd.KihonLine.ZEI)
                ' Each detail feeds the per-rate totals twice: once with its own amounts under its
                ' own ZEIRIT, and once with its KihonLine amounts under the KihonLine rate. A line
                ' at 10 with a basic line at 8 therefore lands in two buckets.
                Call FK23_AddToTotalByZeirit(typTotalByZeirit, typBd.ZEIRIT, typBd.KIN, typBd.ZEIOFF, typBd.ZEI)

                '基本行：税率ごとの金額
                Call FK23_AddToTotalByZeirit(typTotalByZeirit, typBd.KihonLine.ZEIRIT, typBd.KihonLine.KIN, typBd.KihonLine.ZEIOFF, typBd.KihonLine.ZEI)

                ' Bd(i) returns a copy of the structure, so the renumbered line is stored back;
                ' without this the MEI_SEQ and LINE_NO changes would be lost.
                PO_UriHd.Bd(i) = typBd
            Next


            '：伝票内での端数処理
            If PO_UriHd.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse PO_UriHd.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then
                '伝票内消費税計算
                Call FK23_CalcDenpyoZei(typTotalByZeirit, PO_UriHd.TAX_PROC_FL, PO_UriHd.M32_TAX_HSU_FL, typTaxLine.IkkatuZei, 0, typTaxLine.LineZei)

                '一括消費税行追加フラグ
                If typTaxLine.LineZei <> 0 Then
                    ' FK23_CalcDenpyoZei puts the rounded slip tax into IkkatuZei and the rounded
                    ' tax minus the summed per-rate ZEI into LineZei; the literal 0 only receives
                    ' the discarded line total. A nonzero difference, positive or negative, still
                    ' has to be booked on a detail line.
                    bIsNotAlreadyBdZei = True
                End If
            End If


            ''3.すべての明細を読込み後
            If bIsNotAlreadyBdZei = True Then
                '一括消費税行がまだ入っていない場合

                '一括消費税行をBdの1先頭から検索し最初に来る本体税率ありの税率を探す
                For i = 0 To PO_UriHd.Bd.Count - 1
                    '一括消費税行挿入済みであるか？
                    typBd = PO_UriHd.Bd(i)
                    ' The difference goes to the first detail whose ZEIRIT is not 0, and untaxed
                    ' lines are skipped. With summed line tax 166 and rounded slip tax 168, that
                    ' line's ZEI rises by 2. If no detail has a rate, the loop ends without adding
                    ' it anywhere.
                    If bIsNotAlreadyBdZei AndAlso typBd.ZEIRIT <> 0 Then
                        typBd.ZEI += typTaxLine.LineZei   '一括消費税行を加算
                        bIsNotAlreadyBdZei = False    '伝票内一括消費税行の挿入済
                    End If
                    ' Written back on every pass, changed or not, because Bd(i) yields a copy.
                    PO_UriHd.Bd(i) = typBd
                    If bIsNotAlreadyBdZei = False Then
                        '一括消費税行の挿入が済んだ場合
                        Exit For
                    End If
                Next
            End If

            ' The code chosen here depends on whether the slip is cash or credit. It is used only
            ' as DENKU_CD of the slip tax line appended below.
            If PO_UriHd.GENKAKE_FL = genmGenKakeFl.Cash Then
                '現金の場合の相手科目コード
                VALID_HIN_CD = "971"
            Else
                '掛売上：商品(掛)
                VALID_HIN_CD = "961"
            End If

            ''4.一括資材（消費税行）を追加
            If PO_UriHd.TAX_PROC_FL = genmTaxProcFl.DenSoto OrElse PO_UriHd.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then

                ''消費税行のリセット
                Call typBdTax.Initialize()

                '明細連番（デフォルト：最終）
                typBdTax.MEI_SEQ = PO_UriHd.Bd.Count + 1

                ' Unlike the renumbered details, the tax line's LINE_NO is the fixed
                ' gunyTAX_LAST_LINE_NO. Its MEI_SEQ continues the sequence, computed before the
                ' Add: with four details it gets 5.
                typBdTax.LINE_NO = gunyTAX_LAST_LINE_NO

                typBdTax.DENKU_CD = VALID_HIN_CD
                typBdTax.HIN_CD = gunyZEI_CD
                typBdTax.HIN_NM1 = C_DENPYOUZEI_HINMEI
                typBdTax.HIN_SYU_CD = m_sHinSyuCd_Zei
                typBdTax.KAZEI_CD = ""
                typBdTax.ZEIRIT = 0
                ' The tax line carries the rounded slip tax in IKKATUZEI, with rate 0 and a blank
                ' KAZEI_CD. The rounding difference has already gone into a detail's ZEI, not into
                ' this line.
                typBdTax.IKKATUZEI = typTaxLine.IkkatuZei

                '２３－２０３で、担当者コード２がセットされないので、
                typBdTax.INPMAN = gstrInpMan
                typBdTax.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                ' Added after the per-line loops, so it never receives the rounding difference and
                ' is not in the per-rate totals; when present it is included in the receivable
                ' total computed next.
                PO_UriHd.Bd.Add(typBdTax)

                '追加時点で
                'Bd(1)～Bd(n-1)まで本体行があり、
                'Bd(n)が一括消費税行を格納している
                'ことになる。
            End If

            ''7.回収方法が掛売上（売掛として発生された画面）かつ，締処理タイプが都度締（日付レベルでできてます）
            '（明日締時に対象となるため、ダイレクトで売掛回収として発生する。）
            If PO_UriHd.GENKAKE_FL = genmGenKakeFl.Kake AndAlso PO_UriHd.M32_SIME_TYPE = genmSimeType.Tudo _
                AndAlso PO_UriHd.KEIJO_FL = genmKeijoFl.Sumi Then
                ' Runs only for credit slips whose closing type is Tudo and whose posting flag is
                ' Sumi. goukeiKin sums ZEIOFF plus ZEI of every Bd entry and its KihonLine,
                ' including the tax line when one was appended. One detail with 1000 and 100 and a
                ' basic line with 200 and 20 gives 1320.
                Dim goukeiKin As Decimal = 0
                For i = 0 To PO_UriHd.Bd.Count - 1
                    goukeiKin += PO_UriHd.Bd(i).ZEIOFF + PO_UriHd.Bd(i).ZEI
                    goukeiKin += PO_UriHd.Bd(i).KihonLine.ZEIOFF + PO_UriHd.Bd(i).KihonLine.ZEI
                Next
                ' Records on the header that collection schedule data is to be remade, together
                ' with the amount that drives the master lookup below.
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
                PO_UriHd.GokeiKin_for_KaisyuYoteiData = goukeiKin

                Call PO_UriHd.KaisyuMstRec.Initialize()
                ' GetOneKaisyu fills KaisyuMstRec from the Tudo collection code and the total.
                ' Result 0 continues. Result 15 replaces the message with one telling the user to
                ' register a master row covering this amount. Any other code keeps the message as
                ' GetOneKaisyu left it. Both failure paths end with -255.
                Select Case m_clsKaisyu.GetOneKaisyu(PO_UriHd.M32_KAISYU_CD_TUDO, PO_UriHd.GokeiKin_for_KaisyuYoteiData _
                                                               , PO_UriHd.KaisyuMstRec, PO_ErrMsg)
                    Case 0
                        '処理なし
                    Case 15
                        PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf &
                                    "都度締切の回収予定データを作成できません。" & vbCrLf &
                                    "（回収方法コード[" + PO_UriHd.M32_KAISYU_CD_TUDO + "]　対象金額[" + CStr(PO_UriHd.GokeiKin_for_KaisyuYoteiData) + "]）" & vbCrLf &
                                    vbCrLf &
                                    "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf &
                                    "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf &
                                    "範囲内になるデータが登録されているか確認して下さい。"
                        Exit Try
                    Case Else
                        Exit Try
                End Select

            Else

                ' Any other slip (cash, another closing type, or not posted) only asks for
                ' deletion, with a zero amount and a cleared master record.
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                PO_UriHd.GokeiKin_for_KaisyuYoteiData = 0
                PO_UriHd.KaisyuMstRec.Initialize()

            End If

            UpdateUriStruct = 0

        Catch ex As Exception
            ' GetFrame(0) of a trace taken here is this method's own frame, so the message
            ' combines the exception text with the declaring type and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' 税率ごと集計に加算（未登録なら新規追加）
    ''' </summary>
    ''' <param name="PO_TotalByZeirit">更新対象配列</param>
    ''' <param name="PI_Zeirit">加算元税率</param>
    ''' <param name="PI_Kin">加算元金額</param>
    ''' <param name="PI_Zeioff">加算元ステップ</param>
    ''' <param name="PI_LineZei">加算元消費税</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ:エラー表示する,する，「」：エラー表示しない</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK23_AddToTotalByZeirit(ByRef PO_TotalByZeirit() As typFK23TotalByZeirit _
                                            , ByVal PI_Zeirit As Integer _
                                            , ByVal PI_Kin As Decimal _
                                            , ByVal PI_Zeioff As Decimal _
                                            , ByVal PI_LineZei As Decimal _
                                            , Optional ByRef PO_ErrMsg As String = "エラー表示する") As Integer
        FK23_AddToTotalByZeirit = -255
        Dim buIsDisplayErrMsg As Boolean = False
        Dim iIdx As Integer = -1

        Try
            ' The optional message argument doubles as a switch: only the exact default text turns
            ' on the MessageBox in Finally, and any other value, empty included, keeps errors
            ' silent. It is cleared either way, so it returns empty on success. UpdateUriStruct
            ' omits it, so errors raised there pop up.
            If PO_ErrMsg = "エラー表示する" Then
                buIsDisplayErrMsg = True
            End If
            PO_ErrMsg = ""

            ''該当データ検索
            For i As Integer = 0 To PO_TotalByZeirit.Length - 1
                ' Buckets are matched by exact rate and the first match wins. Each rate stays at
                ' most once because a bucket is only appended when none matched.
                If PO_TotalByZeirit(i).ZEIRIT = PI_Zeirit Then
                    iIdx = i
                    Exit For
                End If
            Next i

            ''新規追加
            If iIdx = -1 Then
                ' A missing rate grows the array by one: with Length 2 the new bucket is index 2
                ' and Length becomes 3. ReDim Preserve replaces the caller's array through the
                ' ByRef parameter. A Nothing array makes Length throw, which lands in Catch and
                ' returns -255.
                iIdx = PO_TotalByZeirit.Length
                ReDim Preserve PO_TotalByZeirit(iIdx)

                With PO_TotalByZeirit(iIdx)
                    .Initialize()
                    .ZEIRIT = PI_Zeirit
                End With
            End If

            ' Amounts are added, never replaced, so passing the same line twice doubles its share.
            With PO_TotalByZeirit(iIdx)
                '税率ごと金額
                .KIN += PI_Kin

                'ステップ方式時に使用
                .ZEIOFF += PI_Zeioff

                '税率ごと消費税合計
                .ZEI += PI_LineZei
            End With

            FK23_AddToTotalByZeirit = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try
        Finally
            ' Finally runs after both success and Catch. The message is non-blank only when Catch
            ' filled it, so a popup appears only after an exception and only when the switch was
            ' on.
            If buIsDisplayErrMsg = True Then
                If PO_ErrMsg.Trim <> "" Then
                    MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' 伝票内消費税を計算（必要なら端数処理する）
    ''' </summary>
    ''' <param name="PI_TotalByZeirit">税率ごと集計</param>
    ''' <param name="PI_TaxProcFl">消費税計算区分</param>
    ''' <param name="PI_TaxHsuFl">消費税端数区分</param>
    ''' <param name="PO_DenpyoZei">伝票内消費税</param>
    ''' <param name="PO_LineZeiTotal">明細行の消費税合計金額</param>
    ''' <param name="PO_HasuuZei">伝票内消費税と明細行消費税合計の差額</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ:エラー表示する,する，「」：エラー表示しない</param>
    ''' <returns>0:正常終了/0以外：エラー</returns>
    ''' <remarks></remarks>
    Public Function FK23_CalcDenpyoZei(ByVal PI_TotalByZeirit() As typFK23TotalByZeirit _
                                       , ByVal PI_TaxProcFl As genmTaxProcFl _
                                       , ByVal PI_TaxHsuFl As genmTaxHsuFl _
                                       , ByRef PO_DenpyoZei As Decimal _
                                       , ByRef PO_LineZeiTotal As Decimal _
                                       , ByRef PO_HasuuZei As Decimal _
                                       , Optional ByRef PO_ErrMsg As String = "エラー表示する") As Integer

        FK23_CalcDenpyoZei = -255
        Dim buIsDisplayErrMsg As Boolean = False

        Try
            ' Same switch as in FK23_AddToTotalByZeirit: the default text enables the MessageBox,
            ' and anything else suppresses it.
            If PO_ErrMsg = "エラー表示する" Then
                buIsDisplayErrMsg = True
            End If
            PO_ErrMsg = ""

            ' Outputs are reset so they describe only this call, even when the caller passes
            ' variables holding earlier totals.
            PO_DenpyoZei = 0
            PO_LineZeiTotal = 0
            PO_HasuuZei = 0

            For i As Integer = 0 To PI_TotalByZeirit.Length - 1
                With PI_TotalByZeirit(i)
                    Select Case PI_TaxProcFl
                        ' DenMeisaiSoto builds slip tax from the per-rate sums of line tax. Every
                        ' other flag recomputes it per bucket as amount times rate over 100,
                        ' unrounded, so 1234 at 10 gives 123.4 and 555 at 8 gives 44.4.
                        Case genmTaxProcFl.DenMeisaiSoto
                            PO_DenpyoZei += .ZEI
                        Case Else
                            PO_DenpyoZei += (.KIN * .ZEIRIT) / 100
                    End Select
                    ' The line tax total is summed the same way under every flag. For
                    ' DenMeisaiSoto the difference below is therefore zero whenever the summed
                    ' line tax is already a whole number.
                    PO_LineZeiTotal += .ZEI
                End With
            Next i

            '端数処理
            PO_DenpyoZei = CDec(Com07.COM07_RoundDecimal(CDbl(PO_DenpyoZei), 0, CType(PI_TaxHsuFl, Com07.Com07_RoundKbn), False))

            ' Rounding happens once, on the slip total, to 0 decimals, after a pass through
            ' Double, in the COM07 mode whose enum value matches PI_TaxHsuFl. Continuing the
            ' example, 167.8 becomes 167 or 168 depending on that mode. With line taxes summing to
            ' 166, the difference is 1 or 2; it can also be negative.
            PO_HasuuZei = PO_DenpyoZei - PO_LineZeiTotal

            FK23_CalcDenpyoZei = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try
        Finally
            If buIsDisplayErrMsg = True Then
                If PO_ErrMsg.Trim <> "" Then
                    MessageBox.Show(PO_ErrMsg, "整備売上入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End Try
    End Function

    ''' <summary>
    ''' 前回得意先決算の出荷データ（売上のみ）の読込
    ''' </summary>
    ''' <param name="PI_SyukkaDataNo">決算の出荷データNo</param>
    ''' <param name="PI_PreSimeYmd">読込条件：求める年月日</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Read_D11_URI_HD_TokskKessan(ByRef PI_SyukkaDataNo As Integer _
                                                 , ByVal PI_PreSimeYmd As String _
                                                 , ByRef PO_ErrMsg As String _
                                                 ) As Integer
        Read_D11_URI_HD_TokskKessan = -255
        Dim sbSQL As New System.Text.StringBuilder()
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT")
            sbSQL.AppendLine(" D12.SYUKKA_DATA_NO ")

            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D11_URI_HD AS D11 ")
            sbSQL.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            sbSQL.AppendLine("  (D11.KAISYA_CD = D12.KAISYA_CD AND ")
            sbSQL.AppendLine("   D11.DATA_NO = D12.DATA_NO) ")

            sbSQL.AppendLine("WHERE ")
            ' The date goes through Com06_DDto99 before matching SIME_YMD_INIT, and single quotes
            ' are doubled so the value stays inside its SQL literal. The integer shipping number
            ' is concatenated as is.
            sbSQL.AppendLine(" D11.SIME_YMD_INIT = '" + Replace(Com06.Com06_DDto99(PI_PreSimeYmd), "'", "''") + "' AND ")
            sbSQL.AppendLine(" D12.SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
            ' Only rows with RENT_MEIS_TYPE 0 match, limited to the current company code in
            ' gstrKaiCd.
            sbSQL.AppendLine(" D12.RENT_MEIS_TYPE = " & 0 & " AND ") '実績行
            sbSQL.AppendLine(" D11.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
            sbSQL.AppendLine("ORDER BY D12.GYO_SYU_FL ASC ")

            ds = New DataSet()
            ' The filled DataSet stays local, so the return code is the whole answer. It is 0 when
            ' ExecuteAdapter succeeds, 15 with an empty message when it reports Inv, and otherwise
            ' -255 with a read-failure message.
            Select Case gcnnMain.ExecuteAdapter(sbSQL.ToString, ds, "")
                Case 0
                    ''正常
                Case Com01Def.Com01Err.Inv
                    ''データがない
                    Read_D11_URI_HD_TokskKessan = 15
                    Exit Try
                Case Else
                    ''通常エラー
                    PO_ErrMsg = "売上データの読み込みに失敗しました。（前回得意先決算の明細取得）"
                    Exit Try
            End Select
            Read_D11_URI_HD_TokskKessan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try
        End Try

    End Function

    ''' <summary>
    ''' 休止日数計
    ''' </summary>
    ''' <param name="PI_FromYmd"></param>
    ''' <param name="PI_ToYmd"></param>
    ''' <param name="PI_LstIdleKikan"></param>
    ''' <param name="PO_IdleNissu"></param>
    ''' <param name="PO_sErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK23_CalcIdleNissu(ByVal PI_FromYmd As String _
                         , ByVal PI_ToYmd As String _
                         , ByVal PI_LstIdleKikan As List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan) _
                         , ByVal PI_HinSyuBnr As genmHinSyuBnr _
                         , ByRef PO_IdleNissu As Decimal _
                         , ByRef PO_IdleNobeNissu As Decimal _
                         , ByRef PO_sErrMsg As String _
                         ) As Integer
        FK23_CalcIdleNissu = -255
        Dim cntIdleNissaTotal As Decimal = 0
        Dim Idle_Kikan As CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan

        Try
            Idle_Kikan.Initialize()
            ' Outputs are zeroed before the input checks, so every early exit leaves the caller
            ' with 0 idle days.
            PO_IdleNissu = 0
            PO_IdleNobeNissu = 0

            ' Replaces a missing idle end date. As an eight-digit string it compares greater than
            ' any real date written in the same form.
            Const kijyunYmd As String = "99991299"

            Dim IdleKikanFrom As String
            Dim IdleKikanTo As String

            If PI_FromYmd = "" Then
                PO_sErrMsg = "期間Fromが指定されていません"
                Exit Try
            ElseIf PI_ToYmd = "" Then
                PO_sErrMsg = "期間Toが指定されていません"
                Exit Try
            Else
                ' The slash-formatted copies serve only for IsDate and the order check. The
                ' overlap tests below compare the raw inputs with the stored idle dates as
                ' strings, so those only order correctly when both sides use the same fixed-width
                ' year-month-day text.
                IdleKikanFrom = Com06.ToYMDFormat(PI_FromYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                IdleKikanTo = Com06.ToYMDFormat(PI_ToYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
            End If

            '日付であることを確認する
            If IsDate(IdleKikanFrom) AndAlso IsDate(IdleKikanTo) AndAlso IdleKikanFrom <= IdleKikanTo Then
                Dim dtToymd As DateTime = CDate(IdleKikanFrom)
                Dim dtFromymd As DateTime = CDate(IdleKikanTo)
            Else
                FK23_CalcIdleNissu = 15
                Exit Try
            End If

            Dim tmpIdleFrom As String
            Dim tmpIdleTo As String

            If PI_LstIdleKikan.Count > 0 Then

                For ct As Integer = 0 To PI_LstIdleKikan.Count - 1

                    Dim idleCount As Decimal = 0

                    ' Idle_Kikan is a structure copy of the list entry, so replacing a blank end
                    ' date changes only the copy, not the caller's list.
                    Idle_Kikan = PI_LstIdleKikan.Item(ct)

                    '休止期間終了未定（TOが空白）の場合は比較のため99991299に書き換えておく
                    If Idle_Kikan.IDLE_KIKAN_TO.Trim = "" Then
                        Idle_Kikan.IDLE_KIKAN_TO = kijyunYmd
                    End If

                    ''休止期間が対象期間と重なる場合のみ集計する
                    If PI_ToYmd >= Idle_Kikan.IDLE_KIKAN_FROM AndAlso PI_FromYmd <= Idle_Kikan.IDLE_KIKAN_TO Then

                        tmpIdleFrom = ""
                        tmpIdleTo = ""

                        ' The counted span is clipped to the intersection: the later of the two
                        ' starts and the earlier of the two ends. An open-ended idle period that
                        ' begins inside the target range is counted from its own start to the
                        ' target end.
                        If PI_FromYmd < Idle_Kikan.IDLE_KIKAN_FROM Then
                            tmpIdleFrom = Idle_Kikan.IDLE_KIKAN_FROM
                        Else
                            tmpIdleFrom = PI_FromYmd
                        End If

                        If PI_ToYmd < Idle_Kikan.IDLE_KIKAN_TO Then
                            tmpIdleTo = PI_ToYmd
                        Else
                            tmpIdleTo = Idle_Kikan.IDLE_KIKAN_TO
                        End If

                        ' Com06_CalcNobeNissu gives each clipped span's day count, and the counts
                        ' are summed over all list entries.
                        Call Com06.Com06_CalcNobeNissu(tmpIdleFrom, tmpIdleTo, idleCount)
                        cntIdleNissaTotal += idleCount

                    End If

                Next ct

            End If


            ' Only the three rental classes receive the total, written to both outputs. Any other
            ' class leaves them at 0 and still returns 0, as does an empty list.
            Select Case PI_HinSyuBnr
                Case genmHinSyuBnr.Rent_Higime, genmHinSyuBnr.Rent_TukigimeOnly, genmHinSyuBnr.Rent_TukigimeHiwariNew
                    PO_IdleNissu = cntIdleNissaTotal
                    PO_IdleNobeNissu = cntIdleNissaTotal
                Case Else
                    ''該当しない区分の時は設定しない
            End Select

            FK23_CalcIdleNissu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_sErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try

        End Try
    End Function

    ''' <summary>
    ''' 保証残日数算出 v20.2.8
    ''' </summary>
    ''' <param name="PI_FromYMD">開始年月日</param>
    ''' <param name="PI_ToYmd">終了年月日</param>
    ''' <param name="PI_IdleValidKbn">休止有効無効区分</param>
    ''' <param name="PI_LstIdleKikan">休止期間情報リスト</param>
    ''' <param name="PI_HosyoNissu">当該明細行分の保証日数</param>
    ''' <param name="PO_HosyoZanNissu">保証残日数</param>
    ''' <param name="PO_sErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FK23_CalcHosyoZanNissu(ByVal PI_FromYMD As String _
                         , ByVal PI_ToYmd As String _
                         , ByVal PI_IdleValidKbn As genmIdleValidKbn _
                         , ByVal PI_LstIdleKikan As List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan) _
                         , ByVal PI_HosyoNissu As Decimal _
                         , ByRef PO_HosyoZanNissu As Decimal _
                         , ByRef PO_sErrMsg As String _
                         ) As Integer
        FK23_CalcHosyoZanNissu = -255

        Dim cntNobeNissu As Decimal = 0
        Dim cntIdleNissu As Decimal = 0
        Dim cntIdleNobeNissu As Decimal = 0

        Try

            ' Only the end date is required here; an empty start date is not checked and goes on
            ' to Com06_CalcNobeNissu.
            If PI_ToYmd = "" Then
                PO_sErrMsg = "期間Toが指定されていません"
                Exit Try
            End If
            ' Zero guaranteed days short-circuits to a successful 0 without counting anything.
            If PI_HosyoNissu = 0 Then
                PO_HosyoZanNissu = 0
                FK23_CalcHosyoZanNissu = 0
                Exit Try
            End If

            ' Total elapsed days over the period; idle days may be taken off below.
            Call Com06.Com06_CalcNobeNissu(PI_FromYMD, PI_ToYmd, cntNobeNissu)

            Select Case PI_IdleValidKbn
                ' Idle days are subtracted only when PI_IdleValidKbn is 0. Rent_Higime is passed
                ' so that FK23_CalcIdleNissu always fills its outputs. If it returns 15 for bad
                ' dates, the check still passes and 0 idle days are subtracted; -255 ends this
                ' method with its message.
                Case 0
                    '休止期間を除く
                    If FK23_CalcIdleNissu(PI_FromYMD, PI_ToYmd, PI_LstIdleKikan, genmHinSyuBnr.Rent_Higime, cntIdleNissu, cntIdleNobeNissu, PO_sErrMsg) < 0 Then
                        Exit Try
                    Else
                        cntNobeNissu -= cntIdleNobeNissu
                    End If
            End Select

            ' The result is clamped: no elapsed days keeps the full guarantee, overuse gives 0,
            ' and otherwise it is the difference. With 30 guaranteed days, 12 elapsed gives 18; 40
            ' elapsed less 5 idle gives 35, and so 0.
            If cntNobeNissu <= 0 Then

                PO_HosyoZanNissu = PI_HosyoNissu

            ElseIf (PI_HosyoNissu - cntNobeNissu) < 0 Then
                PO_HosyoZanNissu = 0

            Else

                PO_HosyoZanNissu = PI_HosyoNissu - cntNobeNissu

            End If

            FK23_CalcHosyoZanNissu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_sErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod().Name
            Exit Try

        End Try
    End Function

    ''' <summary>
    ''' Selection conditions for a closing run, holding the billing codes both as a list and as one
    ''' text value. Initialize creates a fresh empty list; List is a reference type, so copies of
    ''' this structure share that list.
    ''' </summary>
    Structure gtypKeizokuJoken
        ''対象とする締日	
        Dim SIME_YMD As String
        ''対象とする得意先の請求先コードリスト	
        Dim SEQSK_CD_List As List(Of String)
        ''対象とする得意先の請求先コード	
        Dim SEQSK_CD_csv As String
        ''継続処理区分	
        Dim SyoriType As enmSyoriType
        Sub Initialize()
            Me.SIME_YMD = ""
            Me.SEQSK_CD_List = New List(Of String)
            Me.SEQSK_CD_csv = ""
            Me.SyoriType = enmSyoriType.Normal
        End Sub
    End Structure

    ''' <summary>
    ''' Order header fields. Initialize blanks the text members, sets the enum defaults Uri, Kake
    ''' and SeiqSoto, and starts CNTER at -1 rather than 0.
    ''' </summary>
    Structure gtypJyuHd
        Dim TOKSK_NM1 As String
        Dim TOKSK_NM2 As String
        Dim GENBA_NM1 As String
        Dim GENBA_NM2 As String
        Dim POST_NO As String
        Dim ADR1 As String
        Dim ADR2 As String
        Dim TELNO As String
        Dim HAIT_TIME As String
        Dim SIME_YMD_FL As genmSimeYmdFl
        Dim SIME_YMD_FIRST As String
        Dim TOKSK_TNO As String
        Dim GOTANTOU As String
        Dim GENKAKE_FL As genmGenKakeFl
        Dim TAX_PROC_FL As genmTaxProcFl
        Dim TAN_CD As String
        Dim BUKA_CD As String
        Dim JIGYOU_CD As String
        Dim KENMEI As String
        Dim TEKI_CD As String
        Dim TEKI_NM As String
        Dim MEMO As String
        Dim CNTER As Integer

        Sub Initialize()
            Me.TOKSK_NM1 = ""
            Me.TOKSK_NM2 = ""
            Me.GENBA_NM1 = ""
            Me.GENBA_NM2 = ""
            Me.POST_NO = ""
            Me.ADR1 = ""
            Me.ADR2 = ""
            Me.TELNO = ""
            Me.HAIT_TIME = ""
            Me.SIME_YMD_FL = genmSimeYmdFl.Uri
            Me.SIME_YMD_FIRST = ""
            Me.TOKSK_TNO = ""
            Me.GOTANTOU = ""
            Me.GENKAKE_FL = genmGenKakeFl.Kake
            Me.TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            Me.TAN_CD = ""
            Me.BUKA_CD = ""
            Me.JIGYOU_CD = ""
            Me.KENMEI = ""
            Me.TEKI_CD = ""
            Me.TEKI_NM = ""
            Me.MEMO = ""
            Me.CNTER = -1
        End Sub

    End Structure

    ''' <summary>
    ''' Order detail fields; Initialize sets every member to empty or zero.
    ''' </summary>
    Structure gtypJyuBd
        Dim LINE_NO As Integer
        Dim DENKU_CD As String
        Dim KAZEI_CD As String
        Dim TANI_NM As String
        Dim TANKA As Decimal
        Dim GENTANKA As Decimal
        Dim HAIT_KBN As String
        Dim BIKOU As String
        Dim SIRSK_CD As String
        Dim CHECK_MK As Integer

        Public Sub Initialize()
            Me.LINE_NO = 0
            Me.DENKU_CD = ""
            Me.KAZEI_CD = ""
            Me.TANI_NM = ""
            Me.TANKA = 0
            Me.GENTANKA = 0
            Me.HAIT_KBN = ""
            Me.BIKOU = ""
            Me.SIRSK_CD = ""
            Me.CHECK_MK = 0
        End Sub
    End Structure

    Structure gtypToksk
        Dim TOKSK_CD As String   ''得意先コード
        Dim SEQSK_CD As String   ''請求先
        Dim HOSYO_SEIQ_FL As genmHosyoSeqFl  ''保証請求区分
        Dim EIG_TNT_CD As String
        Dim KNG_HSU_FL As genmKngHsuFl  ''＊金額端数区分（当然それも必要　現在未使用）
        Dim TAX_HSU_FL As genmTaxHsuFl  ''＊消費税端数区分（当然それも必要　現在未使用）
        Dim SimeYmdChkArgs As gtypSimeYmdChkArgs

        Dim KonSimeYmd As String
        Dim PreSimeYmd As String            ''前回締年月日　＝　今回精算前回日
        Dim PreSimeYmd_with_ChuHonKet As String            ''前回締年月日　＝　今回精算前回日（中本決算未指定時の場合は月末）
        Dim NextDayOfPreSimeYmd As String   ''前回締年月日　＝　今回精算前回日の翌日
        Dim NextDayOfPreSimeYmd_with_ChuHonKet As String   ''前回締年月日　＝　今回精算前回日の翌日（中本決算未指定時の場合は月末の翌日）

        Dim SEIQ_KAKUTEI_YMD As String
        Dim KAKUTEI_TIME As String

        ''' <summary>
        ''' MemberwiseClone makes a shallow copy: value members are duplicated, while reference-type
        ''' members inside the nested SimeYmdChkArgs are shared with the original.
        ''' </summary>
        Public Function Clone() As gtypToksk
            Dim rtn As Object = Me.MemberwiseClone()
            If rtn Is Nothing Then
                Return New gtypToksk
            Else
                Return CType(rtn, gtypToksk)
            End If
        End Function

        Public Sub Initialize()
            Me.TOKSK_CD = ""
            Me.SEQSK_CD = ""    ''請求先
            Me.EIG_TNT_CD = ""
            Me.KNG_HSU_FL = genmKngHsuFl.Down
            Me.TAX_HSU_FL = genmTaxHsuFl.Down
            Me.HOSYO_SEIQ_FL = genmHosyoSeqFl.Syu ''初期値は請求）
            Me.SimeYmdChkArgs.Initialize()

            Me.KonSimeYmd = ""
            Me.PreSimeYmd = ""
            Me.PreSimeYmd_with_ChuHonKet = ""
            Me.NextDayOfPreSimeYmd = ""
            Me.NextDayOfPreSimeYmd_with_ChuHonKet = ""

            Me.SEIQ_KAKUTEI_YMD = ""
            Me.KAKUTEI_TIME = ""
        End Sub
    End Structure

    ''' <summary>
    ''' One shipping record with its order header, order detail and customer context embedded as
    ''' nested structures, plus quantity, day, amount and cost figures tied to the current closing
    ''' and settlement dates.
    ''' </summary>
    Structure gtypSyukkaData
        Dim KAISYA_CD As String

        Dim SYUKKA_DATA_NO As Integer
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim JMEI_SEQ As Integer

        Dim SYUKKA_SUR As Decimal
        Dim START_YMD As String   ''ここまで追加 
        Dim HAIT_YMD As String
        Dim TOKSK_CD As String
        Dim GENBA_CD As String
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim KIKAKU As String     ''ここまで追加
        Dim HIN_SYU_CD As String
        Dim HIN_SYU_BNR As genmHinSyuBnr

        Dim DEN_FL As Integer
        Dim HOSYO_NISSU As Integer ''ここまで追加
        Dim IDLE_VALID_FL As genmIdleValidKbn
        Dim M52_HGEN_TNK_NUKI As Decimal  'v20.0.2
        Dim M52_HGEN_TNK_NUKI_HI As Decimal
        Dim M52_HGEN_TNK_NUKI_TUKI As Decimal
        Dim M52_HURI_TNK_NUKI_KIHON As Decimal 'ここまで追加
        Dim JyuHd As gtypJyuHd
        Dim JyuBd As gtypJyuBd
        Dim Toksk As gtypToksk

        '手元用の商品（所属）レベル年月日変更数量計
        Dim HenkSurTotal_Before_KonSimeYmd As Decimal
        Dim HenkZanSur_On_KonSimeYmd As Decimal
        Dim HenkZanSur_On_SetlYmd As Decimal

        '決算年月日において未締明細の場合のみ未締残数/国・契約金額/原価（数量*原単位金額）を設定する。
        Dim Sur_On_SetlYmd_Mihen As Decimal
        Dim Nissu_On_SetlYmd_Mihen As Decimal
        Dim Kin_On_SetlYmd_Mihen As Decimal
        Dim Genka_On_SetlYmd_Mihen As Decimal

        Public Sub Initialize()
            Me.KAISYA_CD = ""

            Me.SYUKKA_DATA_NO = 0
            Me.JDATA_NO = 0
            Me.JYU_NO = ""
            Me.JMEI_SEQ = 0

            Me.START_YMD = ""
            Me.HAIT_YMD = ""
            Me.TOKSK_CD = ""
            Me.GENBA_CD = ""
            Me.SOUKO_CD = ""
            Me.HIN_CD = ""
            Me.HIN_NM1 = ""
            Me.KIKAKU = ""   ''ここまで追加 
            Me.HIN_SYU_CD = ""
            Me.HIN_SYU_BNR = genmHinSyuBnr.Hanbai

            Me.DEN_FL = 0
            Me.HOSYO_NISSU = 0 ''ここまで追加
            Me.IDLE_VALID_FL = genmIdleValidKbn.Valid
            Me.M52_HGEN_TNK_NUKI = 0 'v20.0.2
            Me.M52_HGEN_TNK_NUKI_HI = 0
            Me.M52_HGEN_TNK_NUKI_TUKI = 0
            Me.M52_HURI_TNK_NUKI_KIHON = 0 'ここまで追加 
            ' The nested structures are reset through their own Initialize, so a reused record
            ' keeps no order or customer values from an earlier fill.
            JyuHd.Initialize()
            JyuBd.Initialize()
            Toksk.Initialize()

            Me.HenkSurTotal_Before_KonSimeYmd = 0
            Me.HenkZanSur_On_KonSimeYmd = 0
            Me.HenkZanSur_On_SetlYmd = 0


            Me.Sur_On_SetlYmd_Mihen = 0
            Me.Nissu_On_SetlYmd_Mihen = 0
            Me.Kin_On_SetlYmd_Mihen = 0
            Me.Genka_On_SetlYmd_Mihen = 0
        End Sub
    End Structure

End Module
