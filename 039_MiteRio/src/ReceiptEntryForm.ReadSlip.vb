' Loads one sales slip, its header and its ordered detail lines, from the database into in-memory
' structures and appends the header to m_Rireki. Read_D11_URI_HD fetches the header row and copies
' it with SetToStructHd, which also zeroes the running totals and creates an empty Details list.
' It then calls Read_D12_URI_BD, which walks the detail rows, copies each with SetToStructBd,
' accumulates amounts into the header and derives tax, gross profit and total. Option Strict Off
' lets the Object column values be assigned straight to typed fields.
Option Strict Off
Option Explicit On

Imports System.DBNull
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports System.Text


Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001

    '売上一覧表(履歴)ワークテーブル

    ''' <summary>
    '''  ヘッダ部の読込
    ''' </summary>
    ''' <param name="PI_DataNo">(INTPUT)   対象データNO</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)   エラーメッセージ</param>
    ''' <returns> 0以下･･･失敗 </returns>
    ''' <remarks></remarks>
    Private Function Read_D11_URI_HD(ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Result codes: -255 stays in place for every early exit and exception, 15 means the Inv
        ' result (no record), and 0 is set only after the header and body are both loaded.
        Read_D11_URI_HD = -255

        Dim iRcd As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsTbl As DataSet = Nothing

        Dim OneHd As New SlipHeader

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" UH.*, ")
            ' LOG_FL is returned as the constant 0 so SetToStructHd can read it like a real
            ' column.
            strSQL.AppendLine(" 0 AS LOG_FL, ")
            ' Every joined name is wrapped in ISNULL so an unmatched LEFT JOIN gives '' rather
            ' than DBNull, which the CStr calls in SetToStructHd would reject.
            strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(TN2.TAN_RM, '') AS INPMAN_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS UH ")
            strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
            strSQL.AppendLine("   TI.TIKU_CD = UH.TIKU_CD AND ")
            ' Doubling single quotes keeps the company code inside its SQL string literal; each
            ' master join is limited to the same company as the header.
            strSQL.AppendLine("   TI.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
            strSQL.AppendLine("   TN.TAN_CD = UH.TAN_CD AND ")
            strSQL.AppendLine("   TN.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
            strSQL.AppendLine("   JG.JIGYOU_CD = UH.JIGYOU_CD AND ")
            strSQL.AppendLine("   JG.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN2 ON ")
            strSQL.AppendLine("   TN2.TAN_CD = UH.INPMAN AND ")
            strSQL.AppendLine("   TN2.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("WHERE ")
            ' PI_DataNo is an Integer, so it is concatenated without quotes.
            strSQL.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            strSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            dsTbl = New DataSet
            ' ExecuteAdapter fills dsTbl and returns a Com01Err code, where any nonzero value is
            ' treated as failure.
            iRcd = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), dsTbl, "")
            If iRcd <> 0 Then
                ' For Inv, PO_ErrMsg stays empty and 15 is returned, so callers can tell "not
                ' found" from a read error.
                If iRcd = Com01Def.Com01Err.Inv Then
                    Read_D11_URI_HD = 15   'レコード見つからない
                    Exit Function
                End If
                PO_ErrMsg = "売上データヘッダの読み込みに失敗しました。"
                Exit Function
            End If

            ' Only the first row is used. If ExecuteAdapter returns 0 with no rows, Rows(0)
            ' throws, and the Catch turns that into an error message with result -255.
            Call SetToStructHd(dsTbl.Tables(0).Rows(0), OneHd)      '取得データをストラクチャーにセット
            ' OneHd is passed ByRef, so its totals and Details are filled in place. Only a
            ' negative result aborts; a body result of 15 (no lines) still lets the header be
            ' added.
            If Me.Read_D12_URI_BD(OneHd, PO_ErrMsg) < 0 Then        '売上データボディを接続
                Exit Function
            End If
            ' The header reaches m_Rireki only after the body has loaded, so a failed read leaves
            ' the history list unchanged.
            Me.m_Rireki.Add(OneHd)


            Read_D11_URI_HD = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method, not where the exception was thrown.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            ' Errors while disposing are swallowed so they cannot replace the result or message
            ' set above.
            Try
                If Not dsTbl Is Nothing Then
                    dsTbl.Dispose()
                    dsTbl = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    '''  ボディ部の読込
    ''' </summary>
    ''' <param name="P_OneHd">(INPUT/OUTPUT) ヘッダ情報構造体</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)     エラーメッセージ</param>
    ''' <returns> 0以下･･･失敗 </returns>
    ''' <remarks></remarks>
    Private Function Read_D12_URI_BD(ByRef P_OneHd As SlipHeader, ByRef PO_ErrMsg As String) As Integer

        ' Uses the same result codes as Read_D11_URI_HD: -255 failure, 15 from Inv, 0 success.
        ' P_OneHd must already have come through SetToStructHd so its sums start at zero and
        ' Details exists.
        Read_D12_URI_BD = -255

        Dim iRcd As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim dsTbl As DataSet = Nothing
        Dim OneBd As New DetailRow

        Try

            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" UB.*, ")
            ' JLINE_NO is the linked order line's LINE_NO, or 0 when the detail has no matching
            ' order line.
            strSQL.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            strSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            strSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            strSQL.AppendLine(" ISNULL(KA.KAZEI_RM ,'') AS KAZEI_RM ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D12_URI_BD AS UB ")
            strSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            strSQL.AppendLine("   JB.JDATA_NO = UB.JDATA_NO AND ")
            strSQL.AppendLine("   JB.JMEI_SEQ = UB.JMEI_SEQ AND ")
            strSQL.AppendLine("   JB.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            strSQL.AppendLine("   DK.DENKU_CD = UB.DENKU_CD AND ")
            strSQL.AppendLine("   DK.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            strSQL.AppendLine("   SK.SOUKO_CD = UB.SOUKO_CD AND ")
            strSQL.AppendLine("   SK.KAISYA_CD  = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            strSQL.AppendLine("   HS.HIN_SYU_CD = UB.HIN_SYU_CD AND ")
            strSQL.AppendLine("   HS.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            strSQL.AppendLine("   SR.SIRSK_CD = UB.SIRSK_CD AND ")
            strSQL.AppendLine("   SR.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            ' The tax-class join matches on KAZEI_CD only, without a company condition.
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KA ON ")
            strSQL.AppendLine("  (UB.KAZEI_CD = KA.KAZEI) ")
            strSQL.AppendLine("WHERE ")
            ' Detail rows are selected by the header's own DATA_NO and KAISYA_CD, as already
            ' trimmed by SetToStructHd.
            strSQL.AppendLine(" UB.DATA_NO = " & P_OneHd.DATA_NO & " AND ")
            strSQL.AppendLine(" UB.KAISYA_CD = '" & Replace(P_OneHd.KAISYA_CD, "'", "''") & "' ")
            ' Ordering by LINE_NO makes Details follow slip line order, and it puts the rows at or
            ' above the tax-last-line threshold last.
            strSQL.AppendLine("ORDER BY ")
            strSQL.AppendLine(" UB.LINE_NO ")

            dsTbl = New DataSet
            iRcd = FK01.gcnnMain.ExecuteAdapter(strSQL.ToString(), dsTbl, "")
            If iRcd <> 0 Then
                If iRcd = Com01Def.Com01Err.Inv Then
                    Read_D12_URI_BD = 15   'レコード見つからない
                    Exit Function
                End If
                PO_ErrMsg = "売上データボディの読み込みに失敗しました。"
                Exit Function
            End If

            ' An empty result never enters the loop, so Details stays empty and the sums stay
            ' zero.
            For i As Integer = 0 To dsTbl.Tables(0).Rows.Count - 1

                ' A slip numbered 999999999 takes every row as a detail, adds only each row's
                ' IKKATUZEI into GokeiKin and skips the per-line sums and the calculations after
                ' the loop.
                If P_OneHd.DEN_NO = 999999999 Then  '行終り処理
                    Call SetToStructBd(dsTbl.Tables(0).Rows(i), OneBd)      '取得データをストラクチャーにセット
                    P_OneHd.GokeiKin += OneBd.IKKATUZEI                     '--- 20120611 合計金額に一括税額を加算 -----<<<<<
                    P_OneHd.Details.Add(OneBd)


                ElseIf CInt(dsTbl.Tables(0).Rows(i).Item("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then    '行終り行の加算

                    ' Rows at or beyond FK01.gunyTAX_LAST_LINE_NO only add their bulk tax to
                    ' IKKATUZEI_Sum; they are not added to Details or to the other sums.
                    P_OneHd.IKKATUZEI_Sum += CDec(dsTbl.Tables(0).Rows(i).Item("IKKATUZEI"))    '一括消費税

                Else

                    ' Ordinary lines feed the four header sums used by the slip-level calculation
                    ' below.
                    Call SetToStructBd(dsTbl.Tables(0).Rows(i), OneBd)  '取得データをストラクチャーにセット
                    P_OneHd.ZEIOFF_Sum += OneBd.ZEIOFF                  '消費税集計対象額
                    P_OneHd.ZEI_Sum += OneBd.ZEI                        '消費税額
                    P_OneHd.KIN_Sum += OneBd.KIN                        '金額
                    P_OneHd.GENKA_Sum += OneBd.GENKA                    '原価金額

                    P_OneHd.Details.Add(OneBd)

                End If

            Next i


            ' The slip-level figures are derived only for ordinary slip numbers, after all lines
            ' are summed.
            If P_OneHd.DEN_NO <> 999999999 Then
                '伝票単位の各種計算

                Select Case P_OneHd.TAX_PROC_FL
                    ' Only these three tax-processing modes carry ZEI_Sum into ZEI_Denpyo; every
                    ' other mode reports 0 slip tax.
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.DenMeisaiSoto
                        P_OneHd.ZEI_Denpyo = P_OneHd.ZEI_Sum                '(伝票単位計算)消費税額
                    Case Else
                        P_OneHd.ZEI_Denpyo = 0                              'なし
                End Select
                ' Gross profit is sales minus cost. Example: KIN_Sum 10000 and GENKA_Sum 7500 give
                ' ArariGak 2500.
                P_OneHd.ArariGak = P_OneHd.KIN_Sum - P_OneHd.GENKA_Sum      '粗利額
                ' A zero sales total sets the rate to 0, avoiding division by zero.
                If P_OneHd.KIN_Sum = 0 Then
                    P_OneHd.ArariRit = 0                                    '粗利率
                Else
                    ' Percentage rounded to 0 decimals with the UpDown kind. Continuing the
                    ' example, 2500 * 100 / 10000 gives ArariRit 25.
                    P_OneHd.ArariRit = Com07.COM07_RoundDecimal((P_OneHd.ArariGak * 100) / P_OneHd.KIN_Sum, 0, Com07.Com07_RoundKbn.UpDown, False)
                End If

                ' DenUti also fills ZEI_Denpyo, but only DenSoto and DenMeisaiSoto add it to the
                ' total. With KIN_Sum 10000 and ZEI_Denpyo 800, DenSoto gives 10800 and DenUti
                ' gives 10000.
                Select Case P_OneHd.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        P_OneHd.GokeiKin = P_OneHd.KIN_Sum + P_OneHd.ZEI_Denpyo  '合計金額
                    Case Else
                        P_OneHd.GokeiKin = P_OneHd.KIN_Sum                       '合計金額
                End Select
            End If


            Read_D12_URI_BD = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString() & vbCrLf & st.GetFrame(0).GetMethod.Name
        Finally
            Try
                If Not dsTbl Is Nothing Then
                    dsTbl.Dispose()
                    dsTbl = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    '''   取得データをヘッダストラクチャーにセット
    ''' </summary>
    ''' <param name="PI_dr">(INPUT) Dataset情報</param>
    ''' <param name="PO_Struct">(OUTPUT)  ヘッダストラクチャー</param>
    ''' <remarks></remarks>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As SlipHeader)

        ' Fields are read by column name. Assignments without CStr rely on Option Strict Off to
        ' convert the Object value, and a DBNull in any column here would throw into the caller's
        ' Catch.
        PO_Struct.KAISYA_CD = CStr(PI_dr!KAISYA_CD).Trim              '会社コード
        PO_Struct.DATA_NO = PI_dr!DATA_NO                             'データＮＯ
        PO_Struct.DEN_NO = PI_dr!DEN_NO                               '伝票番号
        PO_Struct.SETL_YMD = CStr(PI_dr!SETL_YMD).Trim                '処理日
        PO_Struct.MON_SIMYMD = CStr(PI_dr!MON_SIMYMD).Trim            '年月
        PO_Struct.DEN_YMD = CStr(PI_dr!DEN_YMD).Trim                  '伝票日付
        PO_Struct.HAIT_YMD = CStr(PI_dr!HAIT_YMD).Trim                '配達日付
        PO_Struct.TIKU_CD = CStr(PI_dr!TIKU_CD).Trim                  '地区コード
        ' TIKU_NM, TAN_RM, JIGYOU_RM and INPMAN_RM come from the ISNULL joins, so they are '' when
        ' no master row matched.
        PO_Struct.TIKU_NM = CStr(PI_dr!TIKU_NM).Trim                  '地区名
        PO_Struct.TOKSK_CD = CStr(PI_dr!TOKSK_CD).Trim                '得意先コード
        PO_Struct.TOKSK_NM1 = CStr(PI_dr!TOKSK_NM1).Trim              '得意先名１
        PO_Struct.TOKSK_NM2 = CStr(PI_dr!TOKSK_NM2).Trim              '得意先名２
        PO_Struct.GOTANTOU = CStr(PI_dr!GOTANTOU).Trim                '御担当名
        PO_Struct.GENKAKE_FL = PI_dr!GENKAKE_FL                       '現金掛フラグ
        PO_Struct.TAX_PROC_FL = PI_dr!TAX_PROC_FL                     '消費税計算フラグ
        PO_Struct.JDATA_NO = PI_dr!JDATA_NO                           '受注データＮＯ
        PO_Struct.JYU_NO = CStr(PI_dr!JYU_NO).Trim                    '受注番号（未使用）
        PO_Struct.TOKSK_TNO = CStr(PI_dr!TOKSK_TNO).Trim              '得意先注文番号
        PO_Struct.TAN_CD = CStr(PI_dr!TAN_CD).Trim                    '担当者コード
        PO_Struct.TAN_RM = CStr(PI_dr!TAN_RM).Trim                    '担当者略名
        PO_Struct.BUKA_CD = CStr(PI_dr!BUKA_CD).Trim                  '部課コード
        PO_Struct.JIGYOU_CD = CStr(PI_dr!JIGYOU_CD).Trim              '事業所コード
        PO_Struct.JIGYOU_RM = CStr(PI_dr!JIGYOU_RM).Trim              '事業所略名
        PO_Struct.KENMEI = CStr(PI_dr!KENMEI).Trim                    '件名
        PO_Struct.NOUNYU_CD = CStr(PI_dr!NOUNYU_CD).Trim              '納入先コード
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr!NOUNYU_NM1).Trim            '納入先名１
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr!NOUNYU_NM2).Trim            '納入先名２
        PO_Struct.POST_NO = CStr(PI_dr!POST_NO).Trim                  '郵便番号
        PO_Struct.ADR1 = CStr(PI_dr!ADR1).Trim                        '住所１
        PO_Struct.ADR2 = CStr(PI_dr!ADR2).Trim                        '住所２
        PO_Struct.TELNO = CStr(PI_dr!TELNO).Trim                      '電話番号
        PO_Struct.SIME_YMD = CStr(PI_dr!SIME_YMD).Trim                '締日
        PO_Struct.KEIJO_FL = PI_dr!KEIJO_FL                           '計上フラグ
        PO_Struct.TEKI_CD = CStr(PI_dr!TEKI_CD).Trim                  '摘要コード
        PO_Struct.TEKI_NM1 = CStr(PI_dr!TEKI_NM1).Trim                '摘要名１
        PO_Struct.TEKI_NM2 = CStr(PI_dr!TEKI_NM2).Trim                '摘要名２
        PO_Struct.MEMO = CStr(PI_dr!MEMO).Trim                        'メモ
        PO_Struct.DEN_FL = PI_dr!DEN_FL                               '伝票発行済フラグ（未使用）
        PO_Struct.TENSO_FL = PI_dr!TENSO_FL                           '転送済みフラグ
        PO_Struct.SEIQ_FL = PI_dr!SEIQ_FL                             '請求記入済フラグ（未使用）
        ' LOG_FL always arrives as 0 from the constant column in the header query.
        PO_Struct.LOG_FL = PI_dr!LOG_FL                               'ログ区分
        PO_Struct.MNT_PG_ID = CStr(PI_dr!MNT_PG_ID).Trim              '最終更新プログラムＩＤ
        PO_Struct.MNT_PC_NM = CStr(PI_dr!MNT_PC_NM).Trim              '最終更新ＰＣ名
        ' InvariantInfo fixes the separators, so MNT_YMD has the same text form on any machine
        ' culture.
        PO_Struct.MNT_YMD = CDate(PI_dr!MNT_YMD).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)      '最終更新日時
        PO_Struct.INPMAN = CStr(PI_dr!INPMAN).Trim                    '入力者
        PO_Struct.INPMAN_RM = CStr(PI_dr!INPMAN_RM).Trim              '入力者略名
        PO_Struct.CNTER = PI_dr!CNTER                                 '場所カウンタ
        PO_Struct.IMPORT_FL = PI_dr!IMPORT_FL

        ' Zeroing here is what lets Read_D12_URI_BD accumulate with +=, so this method must run
        ' before the body is read.
        PO_Struct.ZEIOFF_Sum = 0        '消費税集計対象計
        PO_Struct.ZEI_Sum = 0           '消費税合計
        PO_Struct.IKKATUZEI_Sum = 0     '一括消費税
        PO_Struct.ZEI_Denpyo = 0        '消費税額（伝票単位計算）
        PO_Struct.KIN_Sum = 0           '伝票金額計
        PO_Struct.GENKA_Sum = 0         '伝票原価計
        PO_Struct.ArariGak = 0          '粗利額
        PO_Struct.ArariRit = 0          '粗利率
        PO_Struct.GokeiKin = 0          '合計金額

        ' Each header gets its own new list, so Details from different slips in m_Rireki never
        ' mix.
        PO_Struct.Details = New List(Of DetailRow)
        PO_Struct.Details.Clear()

    End Sub

    ''' <summary>
    '''   取得データをボディストラクチャーにセット
    ''' </summary>
    ''' <param name="PI_dr">(INPUT) Dataset情報</param>
    ''' <param name="PO_Struct">(OUTPUT)  ボディストラクチャー</param>
    ''' <remarks></remarks>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As DetailRow)

        ' Every DetailRow field is overwritten from the row, so a DetailRow reused across rows
        ' carries no earlier line's values into these fields.
        PO_Struct.CUT_KBN = PI_dr!CUT_KBN                             '切取区分
        PO_Struct.CHOKUSO_FL = PI_dr!CHOKUSO_FL                       '直送フラグ
        PO_Struct.LINE_NO = PI_dr!LINE_NO                             '行番号
        PO_Struct.JYU_NO = CStr(PI_dr!JYU_NO).Trim                    '受注番号
        ' JLINE_NO is 0 when the detail has no linked order line, through the ISNULL in the body
        ' query.
        PO_Struct.JLINE_NO = PI_dr!JLINE_NO                           '行№
        PO_Struct.DENKU_CD = CStr(PI_dr!DENKU_CD).Trim                '伝区コード
        ' The DENKU_RM, SOUKO_RM, HIN_SYU_RM, SIRSK_RM and KAZEI_RM names use the same ISNULL
        ' pattern, so they become '' when no master row matched.
        PO_Struct.DENKU_RM = CStr(PI_dr!DENKU_RM).Trim                '伝区略名
        PO_Struct.HIN_CD = CStr(PI_dr!HIN_CD).Trim                    '品目コード
        PO_Struct.SUNPOU_1 = PI_dr!SUNPOU_1                           '寸法１
        PO_Struct.SUNPOU_2 = PI_dr!SUNPOU_2                           '寸法２
        PO_Struct.SUNPOU_3 = PI_dr!SUNPOU_3                           '寸法３
        PO_Struct.SUNPOU_4 = PI_dr!SUNPOU_4                           '寸法４
        PO_Struct.KOUSA_1_P = PI_dr!KOUSA_1_P                         '公差（＋）１
        PO_Struct.KOUSA_1_N = PI_dr!KOUSA_1_N                         '公差（ー）１
        PO_Struct.KOUSA_2_P = PI_dr!KOUSA_2_P                         '公差（＋）２
        PO_Struct.KOUSA_2_N = PI_dr!KOUSA_2_N                         '公差（ー）２
        PO_Struct.KOUSA_3_P = PI_dr!KOUSA_3_P                         '公差（＋）３
        PO_Struct.KOUSA_3_N = PI_dr!KOUSA_3_N                         '公差（ー）３
        PO_Struct.KOUSA_4_P = PI_dr!KOUSA_4_P                         '公差（＋）４
        PO_Struct.KOUSA_4_N = PI_dr!KOUSA_4_N                         '公差（ー）４
        PO_Struct.LOT_NO = CStr(PI_dr!LOT_NO).Trim                    'ＬＯＴ番号
        PO_Struct.LOT_RENBAN = PI_dr!LOT_RENBAN                       'ＬＯＴ連番（未使用）
        PO_Struct.HIN_NM1 = CStr(PI_dr!HIN_NM1).Trim                  '品名
        PO_Struct.KIKAKU = CStr(PI_dr!KIKAKU).Trim                    '規格
        PO_Struct.SOUKO_CD = CStr(PI_dr!SOUKO_CD).Trim                '倉庫コード
        PO_Struct.SOUKO_RM = CStr(PI_dr!SOUKO_RM).Trim                '倉庫略名
        PO_Struct.INSU = PI_dr!INSU                                   '入数
        PO_Struct.SUR_TANI_NM = CStr(PI_dr!SUR_TANI_NM).Trim          '数量単位名
        PO_Struct.JUR = PI_dr!JUR                                     '重量
        PO_Struct.URI_NAGASA = PI_dr!URI_NAGASA                       '売上数量
        PO_Struct.SUR = PI_dr!SUR                                     '数量
        PO_Struct.G_TANKA_KBN = CStr(PI_dr!G_TANKA_KBN).Trim          '原単価区分（未使用）
        PO_Struct.GENTANKA = PI_dr!GENTANKA                           '原単価
        PO_Struct.GENKA = PI_dr!GENKA                                 '原価金額
        PO_Struct.TANKA_KBN = CStr(PI_dr!TANKA_KBN).Trim              '単価区分
        PO_Struct.TANKA = PI_dr!TANKA                                 '単価
        PO_Struct.KIN = PI_dr!KIN                                     '金額
        PO_Struct.BIKOU = CStr(PI_dr!BIKOU).Trim                      '備考（未使用）
        PO_Struct.SIRSK_CD = CStr(PI_dr!SIRSK_CD).Trim                '仕入先コード（未使用）
        PO_Struct.SIRSK_RM = CStr(PI_dr!SIRSK_RM).Trim                '仕入先名（未使用）
        PO_Struct.CHECK_MK = PI_dr!CHECK_MK                           'データチェックマーク（未使用）
        PO_Struct.HIN_SYU_CD = CStr(PI_dr!HIN_SYU_CD).Trim            '品種コード
        PO_Struct.HIN_SYU_RM = CStr(PI_dr!HIN_SYU_RM).Trim            '品種略名
        PO_Struct.TANI_JUR = PI_dr!TANI_JUR                           '重量換算
        ' ZEIOFF and ZEI feed ZEIOFF_Sum and ZEI_Sum. IKKATUZEI is summed into GokeiKin only for
        ' the 999999999 slip number.
        PO_Struct.ZEIOFF = PI_dr!ZEIOFF                               '消費税対象額
        PO_Struct.ZEI = PI_dr!ZEI                                     '消費税額
        PO_Struct.IKKATUZEI = PI_dr!IKKATUZEI                         '一括消費税額     '--- 20120611 -----<<<<<
        PO_Struct.KAZEI_RM = CStr(PI_dr!KAZEI_RM).Trim                '課税名称

    End Sub


End Class
