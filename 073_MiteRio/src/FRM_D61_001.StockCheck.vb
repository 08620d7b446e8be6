' Checks whether issuing the quantities entered in the form's detail grid would push a product's
' stock in one warehouse below its minimum, or a given lot's stock below zero. ZaikoCheck reads
' the minimum setting and current stock through FK13_ZAIKO and FK13Lot, subtracts every grid
' detail row matching the warehouse, product code and four sizes, then compares the result with
' the minimum. It returns 0 when the check passes or was already done, 100 with a message in
' PO_ErrMsg on a shortfall, and -255 when a lookup fails or an exception is caught. The form-level
' arrays m_ZaikoChecked and m_ZaikoChecked_Lot record keys and lots already checked, and nothing
' here clears them, so they persist between calls.
Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    '------------------
    'ADD 2015/05/26 START
    'ADD 2015/05/26 END
    '------------------

    '------------------------------------------------------------------------------------------------
    '　在庫チェック（明細の出庫数を差し引いた在庫数を最低在庫数と比較する）
    '   戻り値   0=正常      else NG 
    '------------------------------------------------------------------------------------------------
    Private Function ZaikoCheck(ByVal PI_SoukoCd As String, ByVal PI_SoukoRm As String,
                                 ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_LotRenban As Integer,
                                 ByRef PO_ErrMsg As String) As Integer

        Dim Lot_Zaiko_Insu As Decimal = 0
        Dim Lot_Zaiko_Jur As Decimal = 0
        ' Every GoTo ExitSub taken before a result is assigned returns this -255; PO_ErrMsg then
        ' holds whatever text the failing FK13 call wrote into it.
        Dim sts As Integer = -255
        Dim G_Status As Integer
        Dim DsTmp As New DataSet
        Dim ZaikoCalcInfo As New FK13_ZAIKO.typZaikoCalcInfo
        Dim M53SoukoHin As New FK13_ZAIKO.typM53SoukoHin
        Dim ZaikoCurrent As New FK13_ZAIKO.typZaikoCalcInfo
        Dim G_RowCnt As Integer                 'SPD行数
        Dim I As Integer
        Dim J As Integer
        Dim SAITEI_OK As Boolean
        Dim DR As DataRow
        Dim Row_I As Integer
        Dim S_Hin_Cd As String

        Dim S_Souko_Cd As String
        Dim S_Sunpou_1 As Decimal
        Dim S_Sunpou_2 As Decimal
        Dim S_Sunpou_3 As Decimal
        Dim S_Sunpou_4 As Decimal


        Dim ChkHin_Insu As Decimal
        Dim ChkHin_Jur As Decimal
        Dim ChkHinYuko_Insu As Decimal


        Dim ChkHinYuko_Jur As Decimal

        Dim S_Minus_Lot_Insu As Decimal
        Dim S_Minus_Lot_Jur As Decimal
        Dim Slct_Lot_Renban As Integer = 0
        Dim S_skelmtn_Msg As String
        Try
            'ADD 2015/05/26 START
            '在庫チェック 
            PO_ErrMsg = ""

            '----- ZaikoCalcInfo= 在庫検索キー
            ZaikoCalcInfo.Initialize()
            ' Slip class "A" and the current target's DATA_NO go into the exclusion fields here,
            ' and the same pair is passed to GetOneLotZaiko further down.
            With ZaikoCalcInfo
                .KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
                .Soukoinfo.SOUKO_CD = PI_SoukoCd.Trim()      'ADD 2014/11/29
                .HIN_CD = PI_HinCd.Trim
                .SUNPOU_1 = PI_Sunpou1
                .SUNPOU_2 = PI_Sunpou2
                .SUNPOU_3 = PI_Sunpou3
                .SUNPOU_4 = PI_Sunpou4
                .JOGAI_DEN_BNR_CD = "A"          '<<--- 伝票分類で除外
                .JOGAI_PRD_DATA_NO = m_Target.DATA_NO
                .ZaikoUnderZeroDisp = True
            End With

            '-----最低在庫数量           
            M53SoukoHin.SOUKO_CD = PI_SoukoCd.Trim    'ADD 2014/11/29
            M53SoukoHin.HIN_CD = PI_HinCd.Trim
            M53SoukoHin.SUNPOU_1 = PI_Sunpou1
            M53SoukoHin.SUNPOU_2 = PI_Sunpou2
            M53SoukoHin.SUNPOU_3 = PI_Sunpou3
            M53SoukoHin.SUNPOU_4 = PI_Sunpou4

            Dim ZaikoUnder As Boolean = False
            'MOD START 2020/02/21

            For J = 1 To m_ZaikoChecked.Length - 1
                ' Index 0 is never compared, here or in the lot loop below. A key match only ends
                ' the call when no lot number is given, so with a nonzero lot the same key is
                ' appended again and the list can hold duplicates.
                If m_ZaikoChecked(J).SOUKO_CD = ZaikoCalcInfo.Soukoinfo.SOUKO_CD _
                    AndAlso m_ZaikoChecked(J).HIN_CD = ZaikoCalcInfo.HIN_CD _
                    AndAlso m_ZaikoChecked(J).SUNPOU_1 = ZaikoCalcInfo.SUNPOU_1 _
                    AndAlso m_ZaikoChecked(J).SUNPOU_2 = ZaikoCalcInfo.SUNPOU_2 _
                    AndAlso m_ZaikoChecked(J).SUNPOU_3 = ZaikoCalcInfo.SUNPOU_3 _
                    AndAlso m_ZaikoChecked(J).SUNPOU_4 = ZaikoCalcInfo.SUNPOU_4 _
                    AndAlso PI_LotRenban = 0 _
                    Then
                    sts = 0
                    GoTo ExitSub
                End If
            Next

            J = m_ZaikoChecked.Length
            ' ReDim Preserve to the old Length grows the array by exactly one, and the new slot is
            ' index J.
            ReDim Preserve m_ZaikoChecked(J)

            ' The key is stored before any stock query runs, so a later call without a lot number
            ' for the same warehouse, product and sizes returns 0 at once, even when this call ends
            ' with 100 or an error.
            With m_ZaikoChecked(J)
                .SOUKO_CD = ZaikoCalcInfo.Soukoinfo.SOUKO_CD
                .SOUKO_RM = ZaikoCalcInfo.Soukoinfo.SOUKO_RM
                .HIN_CD = ZaikoCalcInfo.HIN_CD
                .SUNPOU_1 = ZaikoCalcInfo.SUNPOU_1
                .SUNPOU_2 = ZaikoCalcInfo.SUNPOU_2
                .SUNPOU_3 = ZaikoCalcInfo.SUNPOU_3
                .SUNPOU_4 = ZaikoCalcInfo.SUNPOU_4
            End With

            ' Lot entries are appended only for nonzero lot numbers, so a lot seen before returns
            ' 0 at once, while a call with lot 0 finds no match among the appended entries.
            For J = 1 To m_ZaikoChecked_Lot.Length - 1
                If m_ZaikoChecked_Lot(J).LOT_RENBAN = PI_LotRenban Then
                    sts = 0
                    GoTo ExitSub
                End If
            Next
            '   チェック済み Lot 対応
            If PI_LotRenban <> 0 Then
                J = m_ZaikoChecked_Lot.Length
                ReDim Preserve m_ZaikoChecked_Lot(J)
                m_ZaikoChecked_Lot(J).LOT_RENBAN = PI_LotRenban
            End If


            DsTmp = New DataSet()

            '-----最低在庫数、最大在庫数　取得
            G_Status = FK13_ZAIKO.GetSaiteiSaidaiZaiko(M53SoukoHin, PO_ErrMsg)
            ' Status 15 lets the check continue and only sets ZaikoUnder, which changes the
            ' message wording later; any other nonzero status leaves with -255.
            If G_Status = 0 Then                                                               '在庫数とも設定が有り 
            ElseIf G_Status = 15 Then
                ZaikoUnder = True                                                        '在庫数の片方または両方の設定が無しの場合は、Statusは15
            Else
                GoTo ExitSub
            End If

            DsTmp = New DataSet()                                                               '在庫取得
            G_Status = FK13_ZAIKO.GetZaikoData(ZaikoCalcInfo, DsTmp, PO_ErrMsg, True)
            ' Only a negative status aborts; zero or positive statuses continue with whatever rows
            ' DsTmp holds.
            If G_Status < 0 Then
                GoTo ExitSub
            End If
            '       -----在庫数の取得        
            ZaikoCurrent.Initialize()
            If DsTmp.Tables.Count <> 0 Then
                ' All returned rows are summed into one total. The key fields are overwritten by
                ' each row, so the last row's values remain, but only the four quantity totals are
                ' used afterwards.
                For I = 0 To DsTmp.Tables(0).Rows.Count - 1
                    '行ごとの処理。
                    DR = DsTmp.Tables(0).Rows(I)
                    '実在庫数のデータを移す
                    ZaikoCurrent.Soukoinfo.SOUKO_CD = CStr(DR("SOUKO_CD")).Trim
                    ZaikoCurrent.HIN_CD = CStr(DR("HIN_CD")).Trim                  '商品コード
                    ZaikoCurrent.SUNPOU_1 = CDec(DR("SUNPOU_1"))
                    ZaikoCurrent.SUNPOU_2 = CDec(DR("SUNPOU_2"))
                    ZaikoCurrent.SUNPOU_3 = CDec(DR("SUNPOU_3"))
                    ZaikoCurrent.SUNPOU_4 = CDec(DR("SUNPOU_4"))
                    ZaikoCurrent.JITU_INSU += CDec(DR("JITU_INSU"))                '実在庫数
                    ZaikoCurrent.JITU_JUR += CDec(DR("JITU_JUR"))                  '実在数量
                    ZaikoCurrent.YUKO_INSU += CDec(DR("YUKO_INSU"))                                    '有効在庫数
                    ZaikoCurrent.YUKO_JUR += CDec(DR("YUKO_JUR"))                                    '有効在庫数量
                Next
            End If

            If PI_LotRenban <> 0 Then
                DsTmp = New DataSet()

                '-----LOT単位の在庫数の取得        
                G_Status = FK13Lot.GetOneLotZaiko(PI_LotRenban, Lot_Zaiko_Insu, Lot_Zaiko_Jur, PO_ErrMsg, "A", m_Target.DATA_NO)
                ' The lot's own stock is used only by the lot check after the grid loop; without a
                ' lot number both lot figures stay 0.
                If G_Status < 0 Then
                    GoTo ExitSub
                End If
            End If


            'ADD 2015/05/26 END

            '-----明細行分処理
            G_RowCnt = spd1_Main.RowCount - 1
            ' Each detail occupies DanSuu physical rows. With RowCount 6, DanSuu 2 and row adding
            ' allowed, G_RowCnt is 5 - 2 = 3, so the loop below visits rows 0 and 2 and skips the
            ' blank add block in rows 4-5.
            If m_GamenKyoka.RowAdd Then G_RowCnt = G_RowCnt - m_SpdInfo.DanSuu      '2017/04/28　行追加可の場合、追加用の行はチェックを行わない
            S_Minus_Lot_Insu = 0
            S_Minus_Lot_Jur = 0
            With m_SpdInfo
                ' The upper bound G_RowCnt - DanSuu + 1 is the first row of the last full block;
                ' Fld(n).Dan is the row offset inside a block and Retu its column.
                For Row_I = 0 To G_RowCnt - .DanSuu + 1 Step .DanSuu

                    SAITEI_OK = SpdComm.GetCellValue_Boolean(spd1_Main, Row_I + .Fld(0).Dan, .Fld(0).Retu)
                    S_Hin_Cd = SpdComm.GetCellValue_String(spd1_Main, Row_I + .Fld(3).Dan, .Fld(3).Retu)
                    S_Souko_Cd = SpdComm.GetCellValue_String(spd1_Main, Row_I + .Fld(5).Dan, .Fld(5).Retu)  'ADD 2014/11/29
                    S_Sunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(7).Dan, .Fld(7).Retu)
                    S_Sunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(8).Dan, .Fld(8).Retu)
                    S_Sunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(9).Dan, .Fld(9).Retu)
                    S_Sunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(10).Dan, .Fld(10).Retu)

                    ' The grid holds outgoing quantities, so negating them lets a plain += reduce
                    ' stock, in pieces and in weight.
                    ChkHin_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(13).Dan, .Fld(13).Retu) * -1     '数量は -1 を掛ける
                    ChkHin_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, Row_I + .Fld(14).Dan, .Fld(14).Retu) * -1       '数量は -1 を掛ける
                    ' Effective-stock deltas are zero, so grid rows change effective stock only
                    ' through the actual total that is added to it after the loop.
                    ChkHinYuko_Insu = 0 : ChkHinYuko_Jur = 0

                    'Argument LotRenbanが非ゼロの時 Lot単位で出庫数を加算
                    If PI_LotRenban <> 0 Then
                        ' Every row carrying the same lot number adds its negated issue quantity
                        ' to the lot totals, whatever product key that row has.
                        Slct_Lot_Renban = SpdComm.GetCellValue_Integer(spd1_Main, Row_I + .Fld(2).Dan, .Fld(2).Retu)
                        If PI_LotRenban = Slct_Lot_Renban Then
                            S_Minus_Lot_Insu += ChkHin_Insu
                            S_Minus_Lot_Jur += ChkHin_Jur
                        End If
                    End If

                    'データがあった場合
                    If (Not SAITEI_OK AndAlso
                        ZaikoCalcInfo.HIN_CD = S_Hin_Cd AndAlso
                        ZaikoCalcInfo.Soukoinfo.SOUKO_CD = S_Souko_Cd AndAlso
                        ZaikoCalcInfo.SUNPOU_1 = S_Sunpou_1 AndAlso
                        ZaikoCalcInfo.SUNPOU_2 = S_Sunpou_2 AndAlso
                        ZaikoCalcInfo.SUNPOU_3 = S_Sunpou_3 AndAlso
                        ZaikoCalcInfo.SUNPOU_4 = S_Sunpou_4) Or
                           (SAITEI_OK AndAlso
                            ZaikoCalcInfo.HIN_CD = S_Hin_Cd AndAlso
                            ZaikoCalcInfo.Soukoinfo.SOUKO_CD = S_Souko_Cd AndAlso
                            ZaikoCalcInfo.SUNPOU_1 = S_Sunpou_1 AndAlso
                            ZaikoCalcInfo.SUNPOU_2 = S_Sunpou_2 AndAlso
                            ZaikoCalcInfo.SUNPOU_3 = S_Sunpou_3 AndAlso
                            ZaikoCalcInfo.SUNPOU_4 = S_Sunpou_4) Then
                        '選択した場合計
                        ZaikoCurrent.JITU_INSU += ChkHin_Insu
                        ' The two halves of the condition above differ only in the Fld(0) flag, so
                        ' every row matching the key is subtracted whether or not that flag is
                        ' set.
                        ZaikoCurrent.JITU_JUR += ChkHin_Jur
                        ZaikoCurrent.YUKO_INSU += ChkHinYuko_Insu
                        ZaikoCurrent.YUKO_JUR += ChkHinYuko_Jur
                    End If
                Next
            End With

            '-----有効在庫数の設定
            ZaikoCurrent.YUKO_INSU += ZaikoCurrent.JITU_INSU
            ' Effective stock becomes fetched effective plus adjusted actual: fetched actual 10,
            ' effective 4 and grid issues of 3 give actual 7 and effective 4 + 7 = 11.
            ZaikoCurrent.YUKO_JUR += ZaikoCurrent.JITU_JUR

            ' Only piece counts are tested for the lot. Lot stock 5 with grid issues totalling 7
            ' for that lot gives 5 - 7 = -2, so the call returns 100 before the minimum check
            ' runs.
            If S_Minus_Lot_Insu + Lot_Zaiko_Insu < 0 Then
                sts = 100
                PO_ErrMsg = "LOT連番:" & PI_LotRenban & vbCrLf & "の在庫数量が 0 を下回ります"
                GoTo ExitSub
            End If



            S_skelmtn_Msg = "最低在庫員数を下回ります"
            ' A zero minimum, or a missing setting flagged by status 15, switches the wording to
            ' the goes-negative message used in both branches below.
            If M53SoukoHin.SAITEI_INSU = 0 Or ZaikoUnder Then S_skelmtn_Msg = "マイナスになります" 'ADD 2015/05/25

            ' The system flag decides whether the minimum is compared with effective or actual
            ' pieces. The test is strict, so a minimum of 5 passes at 5 and fails at 4; with a
            ' minimum of 0 only a negative count fails.
            If FK01.gkinoPRD_PRIORITY_YUKOZAIKO Then
                '有効在庫が優先の場合のチェック
                If M53SoukoHin.SAITEI_INSU > ZaikoCurrent.YUKO_INSU Then
                    ' The message lists both actual and effective figures, with the bullet mark on
                    ' the effective count that was compared; weights are shown but never tested.
                    sts = 100
                    PO_ErrMsg = "有効在庫員数が、" & S_skelmtn_Msg & vbCrLf & vbCrLf &
                        "倉庫＝ " & PI_SoukoRm & vbCrLf &
                        "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf &
                        "寸法１＝ " & PI_Sunpou1 & vbCrLf &
                        "寸法２＝ " & PI_Sunpou2 & vbCrLf &
                        "寸法３＝ " & PI_Sunpou3 & vbCrLf &
                        "長さ＝ " & PI_Sunpou4 & vbCrLf &
              vbCrLf & "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf &
              "● 最低在庫員数　設定値＝" & M53SoukoHin.SAITEI_INSU & vbCrLf & "　 最低在庫重量　設定値＝" & M53SoukoHin.SAITEI_JUR & vbCrLf &
                  "*********************************************" & vbCrLf & "　 実在庫員数＝ " & ZaikoCurrent.JITU_INSU & vbCrLf & "　 実在庫重量＝ " & ZaikoCurrent.JITU_JUR & vbCrLf &
              "---------------------------------------------" & vbCrLf & "● 有効在庫員数＝ " & ZaikoCurrent.YUKO_INSU & vbCrLf & "　 有効在庫重量＝ " & ZaikoCurrent.YUKO_JUR &
                    ""

                    GoTo ExitSub
                End If
            Else
                '実在個数が優先の場合のチェック
                If M53SoukoHin.SAITEI_INSU > ZaikoCurrent.JITU_INSU Then
                    ' Same layout as the effective-stock message, but the bullet marks the actual
                    ' piece count, which is the figure compared here.
                    sts = 100
                    PO_ErrMsg = "実在庫員数が、" & S_skelmtn_Msg & vbCrLf & vbCrLf &
                        "倉庫＝ " & PI_SoukoRm & vbCrLf &
                        "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf &
                        "寸法１＝ " & PI_Sunpou1 & vbCrLf &
                        "寸法２＝ " & PI_Sunpou2 & vbCrLf &
                        "寸法３＝ " & PI_Sunpou3 & vbCrLf &
                        "長さ＝ " & PI_Sunpou4 & vbCrLf &
              vbCrLf & "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf &
              "● 最低在庫員数　設定値＝" & M53SoukoHin.SAITEI_INSU & vbCrLf & "　 最低在庫重量　設定値＝" & M53SoukoHin.SAITEI_JUR & vbCrLf &
                  "*********************************************" & vbCrLf & "● 実在庫員数＝ " & ZaikoCurrent.JITU_INSU & vbCrLf & "　 実在庫重量＝ " & ZaikoCurrent.JITU_JUR & vbCrLf &
              "---------------------------------------------" & vbCrLf & "　 有効在庫員数＝ " & ZaikoCurrent.YUKO_INSU & vbCrLf & "　 有効在庫重量＝ " & ZaikoCurrent.YUKO_JUR &
                    ""

                    GoTo ExitSub
                End If
            End If

            ' Reached only when the lot check and the minimum check both pass.
            sts = 0

            'MOD E 2020/02/21

ExitSub:
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names ZaikoCheck
            ' and its class; sts keeps its last value, normally -255.
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so they cannot replace the status or message already
            ' set.
            Try
                If DsTmp IsNot Nothing Then
                    DsTmp.Dispose()
                    DsTmp = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        ' The value is 0, 100 or -255, set in the Try block or left at its start value on early
        ' exits and exceptions.
        Return sts
    End Function

End Class
