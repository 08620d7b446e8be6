Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices
Imports System.Text
Imports LornefenCom
Imports LornefenCom.SpdComm
Imports LornefenCom.SpdComm2

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '商品明細列の'在庫'項目開始列


    '商品明細部Spread制御リスト
    '画面状況
    '得意先、納品日、LotNo画面入力値


    '未チェック品名チェック配列(在庫がない場合でも強制的に入力データを発生させる)

    ''' <summary>
    ''' 該当倉庫、商品の在庫数をチェックする
    ''' </summary>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_SoukoRm">倉庫名</param>
    ''' <param name="PI_HinCd">品名コード</param>
    ''' <param name="PI_Sunpou1">寸法1</param>
    ''' <param name="PI_Sunpou2">寸法2</param>
    ''' <param name="PI_Sunpou3">寸法3</param>
    ''' <param name="PI_Sunpou4">長さ</param>
    ''' <param name="PI_LotRenban">LOT連番(行取消し などを考慮して使う場合は0を渡す)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、100:警告、100以外:エラー</returns>
    ''' <remarks>在庫不足等を確認するメソッド</remarks>
    Private Function ZaikoCheck( _
            ByVal PI_SoukoCd As String, _
            ByVal PI_SoukoRm As String, _
            ByVal PI_HinCd As String, _
            ByVal PI_Sunpou1 As Decimal, _
            ByVal PI_Sunpou2 As Decimal, _
            ByVal PI_Sunpou3 As Decimal, _
            ByVal PI_Sunpou4 As Decimal, _
            ByVal PI_LotRenban As Integer, _
            ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 so that every early Return taken after a failed stock lookup, and the
        ' exit after a caught exception, reports a code other than 0 (normal) or 100 (warning).
        Dim intRtn As Integer = -255

        Dim intRecCnt As Integer
        Dim ds As New DataSet
        ' typZaikoCalcInfo carries the lookup key for GetZaikoData. typZaikoCalcInfoA is a
        ' separate accumulator that is filled from the result rows and the on-screen lines.
        Dim typZaikoCalcInfo As New FK13_ZAIKO.typZaikoCalcInfo
        Dim typSoukoHin As New FK13_ZAIKO.typM53SoukoHin
        Dim typZaikoCalcInfoA As New FK13_ZAIKO.typZaikoCalcInfo

        Dim i As Integer

        ' Becomes True only when GetSaiteiSaidaiZaiko returns 15. It changes only the wording of
        ' the warning, so the message says the stock falls below 0 instead of below the minimum.
        Dim bolMinusZaikoSaitei As Boolean = False

        ' Filled by GetOneLotZaiko only when PI_LotRenban is nonzero. Otherwise both values stay
        ' 0, so the lot check further down cannot fire.
        Dim decLotQty_Kei1Meisai_Insu As Decimal
        Dim decLotQty_Kei1Meisai_Jur As Decimal

        Dim out_HIN_CD As String
        Dim out_SUNPOU_1 As Decimal
        Dim out_SUNPOU_2 As Decimal
        Dim out_SUNPOU_3 As Decimal
        Dim out_SUNPOU_4 As Decimal
        '
        Dim out_INSU As Decimal
        Dim out_JUR As Decimal

        Dim bolMakeIdx As Boolean
        Dim out_LOT_RENBAN As Integer = 0

        Dim intDan As Integer

        Try
            PO_ErrMsg = ""

            'パラメータセット
            typZaikoCalcInfo.Initialize()
            typZaikoCalcInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            typZaikoCalcInfo.Soukoinfo.SOUKO_CD = PI_SoukoCd.Trim()
            typZaikoCalcInfo.HIN_CD = PI_HinCd.Trim()
            typZaikoCalcInfo.SUNPOU_1 = PI_Sunpou1
            typZaikoCalcInfo.SUNPOU_2 = PI_Sunpou2
            typZaikoCalcInfo.SUNPOU_3 = PI_Sunpou3
            typZaikoCalcInfo.SUNPOU_4 = PI_Sunpou4
            ' The same "K" and m_Target.DATA_NO pair is also passed to GetOneLotZaiko below, so
            ' the product-level read and the lot-level read use matching arguments.
            typZaikoCalcInfo.JOGAI_DEN_BNR_CD = "K"
            typZaikoCalcInfo.JOGAI_NSK_DATA_NO = m_Target.DATA_NO

            typZaikoCalcInfo.ZaikoUnderZeroDisp = True

            ' typSoukoHin repeats the warehouse, product and size key for GetSaiteiSaidaiZaiko.
            ' Its SAITEI_INSU and SAITEI_JUR are read after that call as the minimum quantity and
            ' weight.
            typSoukoHin.SOUKO_CD = PI_SoukoCd.Trim()
            typSoukoHin.HIN_CD = PI_HinCd.Trim()
            typSoukoHin.SUNPOU_1 = PI_Sunpou1
            typSoukoHin.SUNPOU_2 = PI_Sunpou2
            typSoukoHin.SUNPOU_3 = PI_Sunpou3
            typSoukoHin.SUNPOU_4 = PI_Sunpou4

            'チェック済みか確認
            For i = 1 To m_ZaikoChecked.Length - 1
                ' Index 0 is never compared because the loop starts at 1. The PI_LotRenban = 0
                ' term makes every comparison false when a lot serial is given. As a result, a
                ' second call for the same key with lot 0 returns 0 at once, without any database
                ' read, while lot-specific calls always go on.
                If m_ZaikoChecked(i).SOUKO_CD = typZaikoCalcInfo.Soukoinfo.SOUKO_CD And _
                    m_ZaikoChecked(i).HIN_CD = typZaikoCalcInfo.HIN_CD And _
                    m_ZaikoChecked(i).SUNPOU_1 = typZaikoCalcInfo.SUNPOU_1 And _
                    m_ZaikoChecked(i).SUNPOU_2 = typZaikoCalcInfo.SUNPOU_2 And _
                    m_ZaikoChecked(i).SUNPOU_3 = typZaikoCalcInfo.SUNPOU_3 And _
                    m_ZaikoChecked(i).SUNPOU_4 = typZaikoCalcInfo.SUNPOU_4 And _
                    PI_LotRenban = 0 Then
                    'm_ZaikoChecked() に既存
                    intRtn = 0
                    Return intRtn
                End If
            Next i

            'データ無いのでmake
            i = m_ZaikoChecked.Length
            ' ReDim Preserve grows the array by one, so a Length of 3 becomes 4 and the new entry
            ' is index 3. The key is recorded before any stock is read. A later lot-0 call for
            ' this key therefore returns 0 even if this call ends with a warning or an error. With
            ' a nonzero lot, an entry is added on every call, so the same key can appear more than
            ' once.
            ReDim Preserve m_ZaikoChecked(i)
            With m_ZaikoChecked(i)
                .SOUKO_CD = typZaikoCalcInfo.Soukoinfo.SOUKO_CD
                .SOUKO_RM = typZaikoCalcInfo.Soukoinfo.SOUKO_RM
                .HIN_CD = typZaikoCalcInfo.HIN_CD
                .SUNPOU_1 = typZaikoCalcInfo.SUNPOU_1
                .SUNPOU_2 = typZaikoCalcInfo.SUNPOU_2
                .SUNPOU_3 = typZaikoCalcInfo.SUNPOU_3
                .SUNPOU_4 = typZaikoCalcInfo.SUNPOU_4
            End With


            ' Only nonzero serials are appended in this method. A lot serial that was already
            ' checked therefore returns 0 without rereading stock.
            For i = 1 To m_ZaikoChecked_Lot.Length - 1
                If m_ZaikoChecked_Lot(i).LOT_RENBAN = PI_LotRenban Then
                    'm_ZaikoChecked_Lot() に既存
                    intRtn = 0
                    Return intRtn
                End If
            Next
            ' The lot is recorded before its quantity is read. A lot that gave a warning is passed
            ' silently on the next call for it.
            If PI_LotRenban <> 0 Then
                i = m_ZaikoChecked_Lot.Length
                ReDim Preserve m_ZaikoChecked_Lot(i)
                With m_ZaikoChecked_Lot(i)
                    .LOT_RENBAN = PI_LotRenban
                End With
            End If

            ds = New DataSet
            '最低在庫数量を取得
            intRecCnt = FK13_ZAIKO.GetSaiteiSaidaiZaiko(typSoukoHin, PO_ErrMsg)
            ' A result of 15 does not abort the check; it only switches the message suffix, and
            ' the comparison below uses whatever SAITEI_INSU holds. Any other nonzero result
            ' returns -255, and the caller sees the message that GetSaiteiSaidaiZaiko left in
            ' PO_ErrMsg.
            If intRecCnt <> 0 Then
                If intRecCnt = 15 Then
                    bolMinusZaikoSaitei = True
                Else
                    Return intRtn
                End If
            End If


            ds = New DataSet
            '現在数量を取得する
            intRecCnt = FK13_ZAIKO.GetZaikoData(typZaikoCalcInfo, ds, PO_ErrMsg, True)
            ' Only a negative result aborts. Zero or positive results continue to the summing
            ' step.
            If intRecCnt < 0 Then
                Return intRtn
            End If

            ' Every result row adds its JITU and YUKO quantities to typZaikoCalcInfoA. For
            ' example, rows with JITU_INSU 10 and 5 give 15. The key fields are overwritten on
            ' each pass, so they end up holding the last row's values. If there is no table, the
            ' totals stay as Initialize left them.
            typZaikoCalcInfoA.Initialize()
            If ds.Tables.Count <> 0 Then
                For intRowCnt As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    With ds.Tables(0).Rows(intRowCnt)

                        typZaikoCalcInfoA.Soukoinfo.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                        typZaikoCalcInfoA.HIN_CD = CStr(.Item("HIN_CD")).Trim
                        typZaikoCalcInfoA.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
                        typZaikoCalcInfoA.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
                        typZaikoCalcInfoA.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
                        typZaikoCalcInfoA.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
                        typZaikoCalcInfoA.JITU_INSU += CDec(.Item("JITU_INSU"))
                        typZaikoCalcInfoA.JITU_JUR += CDec(.Item("JITU_JUR"))
                        typZaikoCalcInfoA.YUKO_INSU += CDec(.Item("YUKO_INSU"))
                        typZaikoCalcInfoA.YUKO_JUR += CDec(.Item("YUKO_JUR"))
                    End With
                Next
            End If

            ' The lot-level reading is needed only for the lot-balance check below. A lot serial
            ' of 0 skips it.
            If PI_LotRenban <> 0 Then

                ds = New DataSet
                'LOTの現在数量を取得する
                intRecCnt = FK13Lot.GetOneLotZaiko(PI_LotRenban, decLotQty_Kei1Meisai_Insu, decLotQty_Kei1Meisai_Jur, _
                                                                 PO_ErrMsg, "K", m_Target.DATA_NO)
                If intRecCnt < 0 Then
                    Return intRtn
                End If

            End If
            '明細行だけのLOOP
            intDan = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then intDan = intDan - m_SpdInfo.DanSuu

            '画面に表示しているうちで、同じ品名があればそれは加算してしまう
            Dim decLotQty_ScrnMeisai_Insu As Decimal = 0
            Dim decLotQty_ScrnMeisai_Jur As Decimal = 0

            ' Walks m_ZaiInfoLst rather than the spread rows and keeps two separate sums. Lines
            ' with the checked lot serial are added to the lot totals. Lines whose product and
            ' sizes match are added to the actual-stock totals.
            For intRowCnt As Integer = 0 To m_ZaiInfoLst.Count - 1

                out_HIN_CD = m_ZaiInfoLst.Item(intRowCnt).HIN_CD
                out_SUNPOU_1 = m_ZaiInfoLst.Item(intRowCnt).SUNPOU_1
                out_SUNPOU_2 = m_ZaiInfoLst.Item(intRowCnt).SUNPOU_2
                ' Forced to 0, so a line can only match the key below when PI_Sunpou3 is 0.
                out_SUNPOU_3 = 0
                out_SUNPOU_4 = m_ZaiInfoLst.Item(intRowCnt).SUNPOU_4
                out_INSU = m_ZaiInfoLst.Item(intRowCnt).INSU
                out_JUR = m_ZaiInfoLst.Item(intRowCnt).JUR

                If PI_LotRenban <> 0 Then

                    out_LOT_RENBAN = m_ZaiInfoLst.Item(intRowCnt).LOT_RENBAN

                    If PI_LotRenban = out_LOT_RENBAN Then
                        decLotQty_ScrnMeisai_Insu += out_INSU
                        decLotQty_ScrnMeisai_Jur += out_JUR
                    End If

                End If

                If Not bolMakeIdx Then

                    ' The warehouse is not part of this match. Matching lines from any warehouse
                    ' are added. For example, a database JITU_INSU of 15 plus screen lines of 3
                    ' and -2 gives 16.
                    If typZaikoCalcInfo.HIN_CD = out_HIN_CD And _
                    typZaikoCalcInfo.SUNPOU_1 = out_SUNPOU_1 And _
                    typZaikoCalcInfo.SUNPOU_2 = out_SUNPOU_2 And _
                    typZaikoCalcInfo.SUNPOU_3 = out_SUNPOU_3 And _
                    typZaikoCalcInfo.SUNPOU_4 = out_SUNPOU_4 Then

                        typZaikoCalcInfoA.JITU_INSU += out_INSU
                        typZaikoCalcInfoA.JITU_JUR += out_JUR

                    End If

                End If
            Next

            ' The effective total is increased by the actual total, which already includes the
            ' screen lines. For example, a database YUKO_INSU of 4 with JITU_INSU of 16 after the
            ' screen lines gives 20.
            typZaikoCalcInfoA.YUKO_INSU += typZaikoCalcInfoA.JITU_INSU
            typZaikoCalcInfoA.YUKO_JUR += typZaikoCalcInfoA.JITU_JUR

            ' Only piece counts are tested for the lot; the weight sums are not compared. For
            ' example, a lot reading of 5 plus screen lines totalling -7 gives -2, which returns
            ' 100. This test runs before the minimum-stock test, so a lot warning hides any
            ' minimum-stock warning.
            If decLotQty_ScrnMeisai_Insu + decLotQty_Kei1Meisai_Insu < 0 Then
                intRtn = 100
                PO_ErrMsg = "LOT連番:" & PI_LotRenban & vbCrLf & "の在庫数量が 0 を下回ります"
                Return intRtn
            End If

            Dim str As String
            str = "最低在庫員数を下回ります"

            ' str supplies the tail of the first message line in both branches below.
            If bolMinusZaikoSaitei = True Then
                str = " 0 を下回ります"
            End If

            ' The global flag chooses which total is compared with the minimum: effective stock
            ' (YUKO_INSU) or actual stock (JITU_INSU). The comparison is strict, so a minimum of
            ' 10 against a total of 10 passes. Weights are only shown in the message and are never
            ' compared.
            If gkinoURI_PRIORITY_YUKOZAIKO Then


                If typSoukoHin.SAITEI_INSU > typZaikoCalcInfoA.YUKO_INSU Then
                    intRtn = 100

                    ' The ● marks the total that was compared; the other totals are listed for
                    ' reference. The text is returned through PO_ErrMsg for the caller to show.
                    PO_ErrMsg = "有効在庫員数が、" & str & vbCrLf & vbCrLf _
                                & "倉庫＝ " & PI_SoukoRm & vbCrLf _
                                & "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf _
                                & "寸法１＝ " & PI_Sunpou1 & vbCrLf _
                                & "寸法２＝ " & PI_Sunpou2 & vbCrLf _
                                & "寸法３＝ " & PI_Sunpou3 & vbCrLf _
                                & "長さ　＝ " & PI_Sunpou4 & vbCrLf _
                                & vbCrLf & "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf _
                                & "● 最低在庫員数　設定値  ＝" & typSoukoHin.SAITEI_INSU & vbCrLf _
                                & "　 最低在庫重量　設定値  ＝" & typSoukoHin.SAITEI_JUR & vbCrLf _
                                & "*********************************************" & vbCrLf _
                                & "　 実在庫員数　＝ " & typZaikoCalcInfoA.JITU_INSU & vbCrLf _
                                & "　 実在庫重量＝ " & typZaikoCalcInfoA.JITU_JUR & vbCrLf _
                                & "---------------------------------------------" & vbCrLf _
                                & "● 有効在庫員数　＝ " & typZaikoCalcInfoA.YUKO_INSU & vbCrLf _
                                & "　 有効在庫重量＝ " & typZaikoCalcInfoA.YUKO_JUR

                    Return intRtn

                Else

                End If

            Else
                If typSoukoHin.SAITEI_INSU > typZaikoCalcInfoA.JITU_INSU Then
                    intRtn = 100

                    PO_ErrMsg = "実在庫員数が、" & str & vbCrLf & vbCrLf _
                                    & "倉庫＝ " & PI_SoukoRm & vbCrLf _
                                    & "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf _
                                    & "寸法１＝ " & PI_Sunpou1 & vbCrLf _
                                    & "寸法２＝ " & PI_Sunpou2 & vbCrLf _
                                    & "寸法３＝ " & PI_Sunpou3 & vbCrLf _
                                    & "長さ　＝ " & PI_Sunpou4 & vbCrLf _
                                    & vbCrLf & "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf _
                                    & "● 最低在庫員数　設定値  ＝" & typSoukoHin.SAITEI_INSU & vbCrLf _
                                    & "　 最低在庫重量　設定値  ＝" & typSoukoHin.SAITEI_JUR & vbCrLf _
                                    & "*********************************************" & vbCrLf _
                                    & "● 実在庫員数　＝ " & typZaikoCalcInfoA.JITU_INSU & vbCrLf _
                                    & "　 実在庫重量＝ " & typZaikoCalcInfoA.JITU_JUR & vbCrLf _
                                    & "---------------------------------------------" & vbCrLf _
                                    & "　 有効在庫員数　＝ " & typZaikoCalcInfoA.YUKO_INSU & vbCrLf _
                                    & "　 有効在庫重量＝ " & typZaikoCalcInfoA.YUKO_JUR

                    Return intRtn
                Else

                End If

            End If

            ' Reached only when neither the lot test nor the minimum-stock test produced a
            ' warning.
            intRtn = 0

        Catch ex As Exception
            ' The exception text, plus the reflected type and method name of stack frame 0, is
            ' returned through PO_ErrMsg. The final Return then passes on whatever intRtn held.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Errors raised by Dispose are swallowed so that cleanup cannot replace the result or
            ' the message already set.
            If Not ds Is Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' LOT番号から、必要なLOT情報を検索する
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_ZaiInput"></param>
    ''' <param name="PI_LOT_NO"></param>
    ''' <param name="PO_LotInfo"></param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常、15:NODATA、100:該当行複数あり、-255:読み込み失敗</returns>
    ''' <remarks>LOT番号から、必要なLOT情報を検索するメソッド</remarks>
    Private Function GetLotRenban(ByVal PI_FirstRow As Integer, ByVal PI_ZaiInput As Boolean, ByVal PI_LOT_NO As String, ByRef PO_LotInfo As FK13Lot.gtypFK13SelLot, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 when the query fails with an error other than Com01Err.Inv, and when an
        ' exception is caught.
        Dim intRtn As Integer = -255

        Dim err As Com01Err
        Dim sb As New StringBuilder
        Dim ds As DataSet = Nothing
        Dim dsA As DataSet = Nothing

        Dim HIN_CD As String
        Dim SOUKO_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_4 As Decimal

        Dim Kei_JUR_KEI_FL As genmJurKeiFl

        Dim TANI_JUR As Decimal

        ' Captured before PO_LotInfo.Initialize() runs, so the incoming lot serial can still be
        ' used as a filter whatever Initialize resets.
        Dim LOT_RENBAN As Integer = PO_LotInfo.LOT_RENBAN


        Try
            PO_ErrMsg = ""

            ' Trimmed so that padding spaces in the entered lot number do not break the equality
            ' test in the SQL.
            PI_LOT_NO = PI_LOT_NO.Trim
            PO_LotInfo.Initialize()

            ' The key comes from _currentStockLine when PI_ZaiInput is True. Otherwise it is read
            ' from the spread cells of the block starting at PI_FirstRow, each one offset by
            ' m_SpdInfo.Fld(n).Dan rows and taken from column Fld(n).Retu.
            If PI_ZaiInput Then
                HIN_CD = _currentStockLine.HIN_CD
                SUNPOU_1 = _currentStockLine.SUNPOU_1
                SUNPOU_2 = _currentStockLine.SUNPOU_2
                SUNPOU_4 = _currentStockLine.SUNPOU_4
                SOUKO_CD = _currentStockLine.SOUKO_CD
                Kei_JUR_KEI_FL = _currentStockLine.Kei_JUR_KEI_FL
                TANI_JUR = _currentStockLine.TANI_JUR
            Else
                HIN_CD = GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                SUNPOU_1 = GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
                SUNPOU_2 = GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                SUNPOU_4 = GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)
                SOUKO_CD = GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)
                Kei_JUR_KEI_FL = CType(GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu), genmJurKeiFl)
                TANI_JUR = GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan, m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu)
            End If

            ' Clears the builder so the query starts empty.
            sb.Length = 0


            sb.AppendLine(" SELECT ")
            sb.AppendLine(" R31.SOUKO_CD, ")
            sb.AppendLine(" R31.HIN_CD, ")
            sb.AppendLine(" R31.SUNPOU_1, ")
            sb.AppendLine(" R31.SUNPOU_2, ")
            sb.AppendLine(" R31.SUNPOU_3, ")
            sb.AppendLine(" R31.SUNPOU_4, ")
            sb.AppendLine(" R31.LOT_NO, ")
            sb.AppendLine(" R31.LOT_RENBAN, ")
            sb.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            sb.AppendLine(" ISNULL(R33.LOT_JUR,0) AS LOT_JUR, ")
            sb.AppendLine(" ISNULL(R33.LOT_INSU,0) AS LOT_INSU, ")
            sb.AppendLine(" ISNULL(R33.KIKAKU,'') AS KIKAKU, ")
            sb.AppendLine(" ISNULL(R33.MILL_NO,'') AS MILL_NO, ")
            sb.AppendLine(" ISNULL(R33.BIKOU,'') AS BIKOU, ")
            sb.AppendLine(" ISNULL(R33.LOT_IN_YMD,'') AS LOT_IN_YMD, ")
            sb.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA, ")
            sb.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA ")
            ' R31 rows are joined to R33 on the four key columns plus the company, and to M50 for
            ' the warehouse name. The ISNULL defaults keep CStr and CDec from meeting DBNull when
            ' no R33 or M50 row matches.
            sb.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            sb.AppendLine("  LEFT JOIN R33_LOT AS R33 ON  ")
            sb.AppendLine("  R33.DEN_BNR_CD = R31.DEN_BNR_CD AND   ")
            sb.AppendLine("  R33.DATA_NO = R31.DATA_NO AND   ")
            sb.AppendLine("  R33.MEI_SEQ = R31.MEI_SEQ AND   ")
            sb.AppendLine("  R33.LOT_RENBAN = R31.LOT_RENBAN AND   ")
            sb.AppendLine("  R33.KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("  LEFT JOIN M50_SOUKO AS M50 ON  ")
            sb.AppendLine("  M50.SOUKO_CD = R31.SOUKO_CD AND   ")
            sb.AppendLine("  M50.KAISYA_CD ='" & gstrKaiCd & "'   ")
            '在庫数量<>0の物が対象
            sb.AppendLine("  INNER JOIN  ")
            ' Keeps only lot serials whose SUR, summed over all their R31 rows, is at least 1. For
            ' example, rows of 10 and -10 sum to 0, so that lot drops out.
            sb.AppendLine("  ( ")
            sb.AppendLine("  SELECT  ")
            sb.AppendLine("  LOT_RENBAN, ")
            sb.AppendLine("  SUM(SUR) AS SUR, ")
            sb.AppendLine("  SUM(JUR) AS JUR ")
            sb.AppendLine("  FROM R31_SOUKO_HIN ")
            sb.AppendLine("  WHERE  ")
            sb.AppendLine("  LOT_RENBAN <> 0 AND ")
            sb.AppendLine("  KAISYA_CD = '" & gstrKaiCd & "' ")
            sb.AppendLine("   GROUP BY  ")
            sb.AppendLine("   LOT_RENBAN ")
            sb.AppendLine("  HAVING ")
            sb.AppendLine("  SUM(SUR) >= 1  ")
            sb.AppendLine("  ) AS ZAI ON ")
            sb.AppendLine("  ZAI.LOT_RENBAN = R31.LOT_RENBAN  ")

            sb.AppendLine(" WHERE  ")
            ' This condition is on an R33 column, so a row is returned only when an R33 match
            ' exists and has a non-empty LOT_IN_YMD.
            sb.AppendLine(" R33.LOT_IN_YMD <> '' AND ")
            ' Single quotes are doubled so the value stays inside the SQL string literal.
            sb.AppendLine(" R31.LOT_NO ='" & Replace(PI_LOT_NO, "'", "''") & "' AND ")

            ' A nonzero incoming serial narrows the search to that one lot. Otherwise the product
            ' and warehouse filters are added only when they are non-empty. Every filter line ends
            ' in AND, which the company condition below completes.
            If LOT_RENBAN <> 0 Then
                sb.AppendLine(" R31.LOT_RENBAN =" & LOT_RENBAN & " AND  ")
            Else
                If HIN_CD <> "" Then
                    sb.AppendLine(" R31.HIN_CD ='" & Replace(HIN_CD, "'", "''") & "' AND ")
                End If
                If SOUKO_CD <> "" Then
                    sb.AppendLine(" R31.SOUKO_CD ='" & Replace(SOUKO_CD, "'", "''") & "' AND  ")
                End If
            End If

            ' Always appended last, so it closes the trailing AND left by the previous line.
            sb.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "'  ")

            '明細項目読込
            ds = New DataSet
            err = gcnnMain.ExecuteAdapter(sb.ToString, ds, "")
            If err <> 0 Then
                ' Com01Err.Inv is reported as 15 (no data) with an empty message. Any other error
                ' keeps -255 and sets a read-failure message.
                If err = Com01Err.Inv Then
                    intRtn = 15
                Else
                    PO_ErrMsg = _
                        "倉庫商品累計の読み込みに失敗しました。"
                End If
                Return intRtn
            End If

            ' More than one row returns 100 and leaves PO_LotInfo as Initialize left it, so the
            ' caller must narrow the search, for example by passing a LOT_RENBAN.
            If ds.Tables(0).Rows.Count > 1 Then
                intRtn = 100
                Return intRtn
            End If

            ' Only the first row is used. The key fields and LOT_NO are trimmed; KIKAKU, BIKOU,
            ' MILL_NO and LOT_IN_YMD are copied as they are.
            PO_LotInfo.SOUKO_CD = CStr(ds.Tables(0).Rows(0).Item("SOUKO_CD")).Trim
            PO_LotInfo.SOUKO_RM = CStr(ds.Tables(0).Rows(0).Item("SOUKO_RM")).Trim
            PO_LotInfo.HIN_CD = CStr(ds.Tables(0).Rows(0).Item("HIN_CD")).Trim
            PO_LotInfo.SUNPOU_1 = CDec(ds.Tables(0).Rows(0).Item("SUNPOU_1"))
            PO_LotInfo.SUNPOU_2 = CDec(ds.Tables(0).Rows(0).Item("SUNPOU_2"))
            PO_LotInfo.SUNPOU_3 = CDec(ds.Tables(0).Rows(0).Item("SUNPOU_3"))
            PO_LotInfo.SUNPOU_4 = CDec(ds.Tables(0).Rows(0).Item("SUNPOU_4"))

            PO_LotInfo.LOT_NO = CStr(ds.Tables(0).Rows(0).Item("LOT_NO")).Trim 'LOT_NO
            PO_LotInfo.LOT_RENBAN = CInt(ds.Tables(0).Rows(0).Item("LOT_RENBAN")) 'LOT_RENBAN

            PO_LotInfo.KIKAKU = CStr(ds.Tables(0).Rows(0).Item("KIKAKU")) 'KIKAKU
            PO_LotInfo.BIKOU = CStr(ds.Tables(0).Rows(0).Item("BIKOU")) 'BIKOU
            PO_LotInfo.MILL_NO = CStr(ds.Tables(0).Rows(0).Item("MILL_NO")) 'MILL_NO
            PO_LotInfo.LOT_IN_YMD = CStr(ds.Tables(0).Rows(0).Item("LOT_IN_YMD")) 'LOT_IN_YMD
            PO_LotInfo.LOT_SUR_GENTANKA = CDec(ds.Tables(0).Rows(0).Item("LOT_SUR_GENTANKA")) 'LOT_SUR_GENTANKA
            PO_LotInfo.LOT_JUR_GENTANKA = CDec(ds.Tables(0).Rows(0).Item("LOT_JUR_GENTANKA")) 'LOT_JUR_GENTANKA

            ' For coil items, the unit weight is recalculated from the lot, for example 1200 / 4 =
            ' 300. When LOT_INSU is 0 the division is skipped, and m_MeisaiInput_LotNo.TANI_JUR
            ' keeps its previous value. Other items copy the TANI_JUR read from the source line or
            ' cells.
            If Kei_JUR_KEI_FL = genmJurKeiFl.Coil Then
                If CDec(ds.Tables(0).Rows(0).Item("LOT_INSU")) <> 0 Then
                    TANI_JUR = CDec(ds.Tables(0).Rows(0).Item("LOT_JUR")) / CDec(ds.Tables(0).Rows(0).Item("LOT_INSU"))
                    m_MeisaiInput_LotNo.TANI_JUR = TANI_JUR
                End If
            Else
                m_MeisaiInput_LotNo.TANI_JUR = TANI_JUR
            End If

            intRtn = 0
            Return intRtn

        Catch ex As Exception
            ' The exception text and the method identity go to PO_ErrMsg, and the final Return
            ' passes on intRtn.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Errors raised during Dispose are ignored so that cleanup cannot change the return
            ' code or the message.
            If Not ds Is Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception
                End Try
            End If

            If Not dsA Is Nothing Then
                Try
                    dsA.Dispose()
                    dsA = Nothing
                Catch ex As Exception
                End Try
            End If
        End Try

        Return intRtn
    End Function

End Class
