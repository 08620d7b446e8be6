' Checks the stock of one warehouse, item and dimension combination against its maximum stock
' setting, and reads lot data for one block of the form's spread. ZaikoCheck skips combinations
' already recorded in m_ZaikoChecked. Otherwise it fetches the maximum-stock setting and the
' database stock totals, then adds the quantities of each matching spread block before comparing a
' total with the maximum. GetLotRenban reads the item and warehouse codes from the block starting
' at a given row and queries the warehouse-item and lot tables for one lot number. Both locate
' cells through m_SpdInfo.Fld(n), where Dan is the row offset inside a block and Retu is the
' column. Both report failure through a return code plus the ByRef message.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "在庫チェック"
    ''' <summary>
    ''' 有効在庫及び、最大在庫をチェック
    ''' </summary>
    ''' <param name="PI_SoukoCd">(INP)倉庫コード</param>
    ''' <param name="PI_SoukoRm">(INP)倉庫名</param>
    ''' <param name="PI_HinCd">(INP)品ｺｰﾄﾞ</param>
    ''' <param name="PI_Sunpou1">(INP)寸法1</param>
    ''' <param name="PI_Sunpou2">(INP)寸法2</param>
    ''' <param name="PI_Sunpou3">(INP)寸法3</param>
    ''' <param name="PI_Sunpou4">(INP)長さ</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 100:最大在庫超過 それ以外:エラー</returns>
    Private Function ZaikoCheck(ByVal PI_SoukoCd As String _
                                , ByVal PI_SoukoRm As String _
                                , ByVal PI_HinCd As String _
                                , ByVal PI_Sunpou1 As Decimal _
                                , ByVal PI_Sunpou2 As Decimal _
                                , ByVal PI_Sunpou3 As Decimal _
                                , ByVal PI_Sunpou4 As Decimal _
                                , ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "ZaikoCheck"
        Dim bytNyuukaFl As FKDef.genmNyuukaFl
        ' -255 is the result of every failure that sets no other code, including any exception
        ' caught below.
        Dim intRtn As Integer = -255

        '在庫定期在庫チェック結果
        Dim intReturn As Integer

        Dim myDs As New DataSet

        '取得
        Dim typZaikoCalcInfo As New FK13_ZAIKO.typZaikoCalcInfo

        '在庫下限上限チェック用
        Dim typM53SoukoHin As New FK13_ZAIKO.typM53SoukoHin

        '表示用在庫（フォーム上在庫合計行に表示するもの）
        Dim typZaikoDisp As New FK13_ZAIKO.typZaikoCalcInfo

        Dim intList As Integer                      ' List
        Dim i As Integer
        Dim j As Integer
        Dim lngUBound As Integer

        ' 直近の状態判断用
        Dim strJISSEKI_TANTOUSYA_CD As String       '確認用,状態
        Dim lngHIN_CD As Boolean                  '確認用,削除ﾌﾗｸﾞ
        Dim strKEY_RIREKI_NO As String             '確認用,在庫確認印字
        Dim strKEY_SOUKO_CD As String              '確認用,倉庫ｺｰﾄﾞ
        Dim decKEY_SUNPOU_1 As Decimal               '確認用,在庫確認印字
        Dim decKEY_SUNPOU_2 As Decimal               '確認用,在庫確認印字
        Dim decKEY_SUNPOU_3 As Decimal               '確認用,在庫確認印字
        Dim decKEY_SUNPOU_4 As Decimal               '確認用,在庫確認印字
        Dim bytSprNyuukaFl As FKDef.genmNyuukaFl   'ｽﾌﾟﾚｯﾄﾞ内入荷ﾌﾗｸﾞ
        Dim intDATA_NO As Integer                   'データNo
        Dim intMEI_SEQ As Integer                   '明細SEQ

        ' KEYの変化状況
        Dim decZISSEKI_INSUU As Decimal              ' 実績員数(KEY)
        Dim decZISSEKI_JUR As Decimal                ' 実績重量(KEY)
        Dim decMITEIRYOU_ZAIKO_INSUU As Decimal      ' 未払在庫員数(KEY)
        Dim decMITEIRYOU_ZAIKO_JUR As Decimal        ' 未払在庫重量(KEY)


        Try
            ' Server time as a string, later compared as a string with the stock base date, so the
            ' ordering follows character order and both values need the same format.
            Dim strNow As String = FK01.gcnnMain.GetSvrTime(True)

            PO_ErrMsg = ""

            ' 在庫問い合わせの設定
            With typZaikoCalcInfo
                .Initialize()                           ' 初期化

                .KIJUN_YMD = m_KjnDate.ZaikoKjnYmd     ' 基準年月日
                .Soukoinfo.SOUKO_CD = PI_SoukoCd.Trim   ' 倉庫ｺｰﾄﾞ
                .HIN_CD = PI_HinCd.Trim                 ' 品番ｺｰﾄﾞ
                .SUNPOU_1 = PI_Sunpou1                  ' 寸法１
                .SUNPOU_2 = PI_Sunpou2                  ' 寸法２
                .SUNPOU_3 = PI_Sunpou3                  ' 寸法３
                .SUNPOU_4 = PI_Sunpou4                  ' 長さ

                .JOGAI_DEN_BNR_CD = "1"                         ' 伝票番号区分
                .JOGAI_SIR_DATA_NO = m_Target.DATA_NO           ' 除外データNo
                ' USERにより、在庫がゼロ以下になる場合の可否の処理に対応
                .ZaikoUnderZeroDisp = True

            End With

            ' 在庫下限上限チェック用の設定
            With typM53SoukoHin
                ' The same trimmed key goes into this record, which is then passed to
                ' GetSaiteiSaidaiZaiko; its SAIDAI_ fields are read afterwards for the limit
                ' check.
                .SOUKO_CD = PI_SoukoCd.Trim   ' 倉庫ｺｰﾄﾞ
                .HIN_CD = PI_HinCd.Trim                 ' 品番ｺｰﾄﾞ
                .SUNPOU_1 = PI_Sunpou1                  ' 寸法１
                .SUNPOU_2 = PI_Sunpou2                  ' 寸法２
                .SUNPOU_3 = PI_Sunpou3                  ' 寸法３
                .SUNPOU_4 = PI_Sunpou4                  ' 長さ
            End With

            ' チェック済の組み合わせなら、チェックしない
            lngUBound = m_ZaikoChecked.Length - 1

            ' Comparison starts at index 1, so slot 0 of m_ZaikoChecked takes no part. A match
            ' returns 0 at once with no database access, so a combination is checked only once
            ' while its entry stays in the array.
            For intList = 1 To lngUBound
                If m_ZaikoChecked(intList).SOUKO_CD = typZaikoCalcInfo.Soukoinfo.SOUKO_CD AndAlso _
                   m_ZaikoChecked(intList).HIN_CD = typZaikoCalcInfo.HIN_CD AndAlso _
                   m_ZaikoChecked(intList).SUNPOU_1 = typZaikoCalcInfo.SUNPOU_1 AndAlso _
                   m_ZaikoChecked(intList).SUNPOU_2 = typZaikoCalcInfo.SUNPOU_2 AndAlso _
                   m_ZaikoChecked(intList).SUNPOU_3 = typZaikoCalcInfo.SUNPOU_3 AndAlso _
                   m_ZaikoChecked(intList).SUNPOU_4 = typZaikoCalcInfo.SUNPOU_4 Then

                    Return 0
                End If
            Next intList

            ' 新しい組み合わせ
            ' 在庫チェック済倉庫商品（Array）
            intList = m_ZaikoChecked.Length
            ' Grows the array by one and appends the key at the old length. The key is recorded
            ' before the lookups run, so later calls for the same combination return 0 even when
            ' this call ends with 100 or -255.
            ReDim Preserve m_ZaikoChecked(intList)

            With m_ZaikoChecked(intList)
                .SOUKO_CD = typZaikoCalcInfo.Soukoinfo.SOUKO_CD     '倉庫コード
                .SOUKO_RM = typZaikoCalcInfo.Soukoinfo.SOUKO_RM     '倉庫名
                .HIN_CD = typZaikoCalcInfo.HIN_CD                   '品番ｺｰﾄﾞ
                .SUNPOU_1 = typZaikoCalcInfo.SUNPOU_1               '寸法1
                .SUNPOU_2 = typZaikoCalcInfo.SUNPOU_2               '寸法2
                .SUNPOU_3 = typZaikoCalcInfo.SUNPOU_3               '寸法3
                .SUNPOU_4 = typZaikoCalcInfo.SUNPOU_4               '長さ
            End With


            ' -----------------------------------------------------------------------------------------------------------
            '定期在庫
            ' -----------------------------------------------------------------------------------------------------------
            'DataSet クリア
            myDs = New DataSet

            ' A result of 15 is mapped to 0, ending the check as passed before any stock totals
            ' are read. Any other nonzero result returns -255 with whatever message the call left
            ' in PO_ErrMsg.
            intReturn = FK13_ZAIKO.GetSaiteiSaidaiZaiko(typM53SoukoHin, PO_ErrMsg)

            ' 定期在庫のエラーチェックを行う。
            If intReturn <> 0 Then
                If intReturn = 15 Then
                    intRtn = 0
                End If
                Return intRtn
            End If

            'DataSet クリア
            myDs = New DataSet

            ' 在庫情報を取得する。
            intReturn = FK13_ZAIKO.GetZaikoData(typZaikoCalcInfo, myDs, PO_ErrMsg, True)

            ' 在庫のエラーチェックを行う。
            If intReturn < 0 Then
                ' Only negative results abort here; zero and positive results both continue to the
                ' totals.
                Return intRtn
            End If

            ' 取得データを集計する。
            With typZaikoDisp
                '初期化
                .Initialize()

                'データ取得
                If myDs.Tables.Count <> 0 Then
                    ' If the call produced no table, the database totals keep their initialized
                    ' values. Otherwise the four quantity columns are summed over every row, while
                    ' the key fields are overwritten per row, so the last row's key remains.
                    ' Example: rows with JITU_INSU 5 and 3 leave JITU_INSU at 8.
                    For i = 0 To myDs.Tables(0).Rows.Count - 1
                        Dim myRow As DataRow = myDs.Tables(0).Rows(i)
                        .Soukoinfo.SOUKO_CD = CType(myRow.Item("SOUKO_CD"), String).Trim
                        .HIN_CD = CType(myRow.Item("HIN_CD"), String).Trim
                        .SUNPOU_1 = CType(myRow.Item("SUNPOU_1"), Decimal)
                        .SUNPOU_2 = CType(myRow.Item("SUNPOU_2"), Decimal)
                        .SUNPOU_3 = CType(myRow.Item("SUNPOU_3"), Decimal)
                        .SUNPOU_4 = CType(myRow.Item("SUNPOU_4"), Decimal)

                        .JITU_INSU += CType(myRow.Item("JITU_INSU"), Decimal)
                        .JITU_JUR += CType(myRow.Item("JITU_JUR"), Decimal)
                        .YUKO_INSU += CType(myRow.Item("YUKO_INSU"), Decimal)
                        .YUKO_JUR += CType(myRow.Item("YUKO_JUR"), Decimal)

                    Next
                End If

                ' 最終行と新行を加味したスタート地点
                i = spd1_Main.RowCount - 1
                ' i is the last row used as a block end. Example: RowCount 12 with DanSuu 3 gives
                ' i = 11; when rows may be added, the trailing new-entry block is dropped, giving
                ' i = 8. The loop bound is then 8 - 3 + 1 = 6, so j takes 0, 3 and 6, covering
                ' rows 0 to 8 and leaving rows 9 to 11 out.
                If m_GamenKyoka.RowAdd = True Then
                    i = i - m_SpdInfo.DanSuu
                End If

                ' 明細（段数単位）ごとに集計
                For j = 0 To i - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                    ' 一時変数を初期化
                    decZISSEKI_INSUU = 0
                    ' Pending quantities restart at 0 for every block, so nothing carries over
                    ' from the previous block. Each cell below is read at block start j plus the
                    ' field's row offset Dan, in column Retu.
                    decZISSEKI_JUR = 0
                    decMITEIRYOU_ZAIKO_INSUU = 0
                    decMITEIRYOU_ZAIKO_JUR = 0

                    ' スプレッドの内容を取得
                    intDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, j + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu) 'データNo
                    intMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, j + m_SpdInfo.Fld(43).Dan, m_SpdInfo.Fld(43).Retu) '明細SEQ
                    lngHIN_CD = SpdComm.GetCellValue_Boolean(spd1_Main, j + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)
                    strJISSEKI_TANTOUSYA_CD = SpdComm.GetCellValue_String(spd1_Main, j + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)
                    strKEY_RIREKI_NO = SpdComm.GetCellValue_String(spd1_Main, j + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                    strKEY_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, j + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu).Trim
                    decKEY_SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                    decKEY_SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
                    decKEY_SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
                    decKEY_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
                    decZISSEKI_INSUU = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                    decZISSEKI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                    ' The current arrival flag is stored in the spread as a decimal and converted
                    ' to the enum.
                    bytSprNyuukaFl = CType(SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(79).Dan, m_SpdInfo.Fld(79).Retu), FKDef.genmNyuukaFl)

                    ' 編集修正の場合,HDATA_NO,HMEI_SEQ をもとに前回値の入荷ﾌﾗｸﾞを探す
                    bytNyuukaFl = Nothing
                    ' Finds the stored flag for the same data number and detail sequence in
                    ' m_SirOld.Bd, and the first match wins. With no match the flag keeps the
                    ' enum's default value, which takes the Else branch unless that default is
                    ' All.
                    For k As Integer = 0 To m_SirOld.Bd.Count - 1
                        If intDATA_NO = m_SirOld.Bd(k).HDATA_NO AndAlso intMEI_SEQ = m_SirOld.Bd(k).HMEI_SEQ Then
                            bytNyuukaFl = m_SirOld.Bd(k).NYUUKA_FL
                            Exit For
                        End If
                    Next

                    '前回出荷確定されていなければ
                    If bytNyuukaFl = FKDef.genmNyuukaFl.All Then
                        '出荷確定されている
                        If lngHIN_CD = True Then
                            '出荷実績数,出荷実績重量を0クリア(DB登録値と合わせる為 出荷数=0,出荷重量=0 発注在庫=0,発注在庫重量=0)

                            ' 実績数の先頭
                            decZISSEKI_INSUU = 0
                            ' 実績重量
                            decZISSEKI_JUR = 0

                            ' 出荷済みなし
                            decMITEIRYOU_ZAIKO_INSUU = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(61).Dan, m_SpdInfo.Fld(61).Retu)
                            ' This branch runs when the previous flag was All and the Fld(0) flag
                            ' is True: actuals are cleared and pending takes the Fld(61) and
                            ' Fld(62) quantities. When the Fld(0) flag is False, the Fld(20) and
                            ' Fld(21) actuals stay and pending stays 0.
                            decMITEIRYOU_ZAIKO_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(62).Dan, m_SpdInfo.Fld(62).Retu)

                        End If   '出荷確定されている

                    Else  '前回出荷確定
                        'ｽﾌﾟﾚｯﾄﾞ内値が確定フラグ=1  で 前値が2,9なら発注在庫加算（最初から1なら加算しない)
                        'ｽﾌﾟﾚｯﾄﾞ内値が確定フラグ=2,9 で 前値が1なら発注在庫減算（最初から2,9なら減算しない)
                        Select Case bytSprNyuukaFl
                            ' Otherwise the current spread flag decides, and only for blocks whose
                            ' Fld(0) flag is False while FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD is not
                            ' earlier than the server time. Any flag other than the two cases
                            ' leaves pending at 0.
                            Case FKDef.genmNyuukaFl.All
                                ' Pending becomes Fld(56) minus Fld(61). Example: Fld(61) 10 and
                                ' Fld(56) 4 give pending -6.
                                If lngHIN_CD = False AndAlso FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD >= strNow Then
                                    decMITEIRYOU_ZAIKO_INSUU -= SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(61).Dan, m_SpdInfo.Fld(61).Retu)
                                    decMITEIRYOU_ZAIKO_JUR -= SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(62).Dan, m_SpdInfo.Fld(62).Retu)
                                    decMITEIRYOU_ZAIKO_INSUU += SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(56).Dan, m_SpdInfo.Fld(56).Retu)
                                    decMITEIRYOU_ZAIKO_JUR += SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(57).Dan, m_SpdInfo.Fld(57).Retu)
                                End If

                            ' Pending becomes minus the block's own actuals from Fld(20) and
                            ' Fld(21). Example: actual 7 gives pending -7, so the pair adds
                            ' nothing to effective stock after the totals are combined below.
                            Case FKDef.genmNyuukaFl.Itibu
                                If lngHIN_CD = False AndAlso FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD >= strNow Then
                                    'ｽﾌﾟﾚｯﾄﾞ内=一部確定なら減算
                                    decMITEIRYOU_ZAIKO_INSUU -= SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                                    decMITEIRYOU_ZAIKO_JUR -= SpdComm.GetCellValue_Decimal(spd1_Main, j + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                                End If

                        End Select
                    End If

                    ' The block counts only when its Fld(4) code, its warehouse and all four
                    ' dimensions match. A block whose Fld(0) flag is True must also
                    ' have the previous flag All.
                    If ((lngHIN_CD = False) AndAlso (typZaikoCalcInfo.HIN_CD = strKEY_RIREKI_NO) AndAlso (typZaikoCalcInfo.Soukoinfo.SOUKO_CD = strKEY_SOUKO_CD) AndAlso
                        (typZaikoCalcInfo.SUNPOU_1 = decKEY_SUNPOU_1) AndAlso (typZaikoCalcInfo.SUNPOU_2 = decKEY_SUNPOU_2) AndAlso
                        (typZaikoCalcInfo.SUNPOU_3 = decKEY_SUNPOU_3) AndAlso (typZaikoCalcInfo.SUNPOU_4 = decKEY_SUNPOU_4)) Or
                       ((lngHIN_CD = True) AndAlso (typZaikoCalcInfo.HIN_CD = strKEY_RIREKI_NO) AndAlso (typZaikoCalcInfo.Soukoinfo.SOUKO_CD = strKEY_SOUKO_CD) AndAlso (bytNyuukaFl = FKDef.genmNyuukaFl.All) AndAlso
                        (typZaikoCalcInfo.SUNPOU_1 = decKEY_SUNPOU_1) AndAlso (typZaikoCalcInfo.SUNPOU_2 = decKEY_SUNPOU_2) AndAlso
                        (typZaikoCalcInfo.SUNPOU_3 = decKEY_SUNPOU_3) AndAlso (typZaikoCalcInfo.SUNPOU_4 = decKEY_SUNPOU_4)) Then

                        ' Only blocks whose Fld(48) status is one of these four codes contribute.
                        ' Blocks that match the key but have any other code add nothing.
                        If (strJISSEKI_TANTOUSYA_CD = "110") OrElse
                           (strJISSEKI_TANTOUSYA_CD = "120") OrElse
                           (strJISSEKI_TANTOUSYA_CD = "111") OrElse
                           (strJISSEKI_TANTOUSYA_CD = "121") Then
                            ' When this setting is 0, the block's actuals are dropped, so only its
                            ' pending quantity reaches the totals.
                            If FK01.gunyYUKOUZAIKO_KBN = 0 Then
                                decZISSEKI_INSUU = 0
                                decZISSEKI_JUR = 0
                            End If

                            ' Spread quantities are added only while the radKakouFl_Sir option is
                            ' selected. Otherwise the check uses the database totals alone.
                            If radKakouFl_Sir.Checked = True Then
                                typZaikoDisp.JITU_INSU += decZISSEKI_INSUU
                                typZaikoDisp.JITU_JUR += decZISSEKI_JUR
                                typZaikoDisp.YUKO_INSU += decMITEIRYOU_ZAIKO_INSUU
                                typZaikoDisp.YUKO_JUR += decMITEIRYOU_ZAIKO_JUR
                            End If
                        End If   'strJISSEKI_TANTOUSYA_CD = "110"
                    End If   '通常伝票の場合


                Next j


                '有効在庫で加算
                typZaikoDisp.YUKO_INSU += typZaikoDisp.JITU_INSU
                ' Together with the line above, effective stock becomes pending plus actual.
                ' Example: database JITU_INSU 30 and YUKO_INSU 20, with the spread adding actual 5
                ' and pending -6, give JITU_INSU 35 and YUKO_INSU 14 + 35 = 49.
                typZaikoDisp.YUKO_JUR += typZaikoDisp.JITU_JUR

                ' A maximum of 0 skips the limit check, so the method falls through to return 0.
                If typM53SoukoHin.SAIDAI_INSU = 0 Then
                    ' -----------------------------------------------------------------------------------------------------------
                    ' 在庫下限上限チェック
                    ' -----------------------------------------------------------------------------------------------------------
                Else

                    ' This setting chooses the total compared with the maximum: effective quantity
                    ' in this branch, actual quantity in the Else branch. Only quantities are
                    ' compared; the maximum weight appears in the message but is never tested.
                    If FK01.gkinoSIR_PRIORITY_YUKOZAIKO = True Then
                        '『有効在庫でOK』なので『有効在庫員数』を使用
                        If (typM53SoukoHin.SAIDAI_INSU < typZaikoDisp.YUKO_INSU) Then
                            ' Exceeding means strictly greater, so a total equal to the maximum
                            ' passes. Example: maximum 40 against effective 49 gives 100.
                            intRtn = 100
                            PO_ErrMsg = "有効在庫員数が、最大在庫員数を上回ります" & vbNewLine & vbNewLine & _
                                             "倉庫＝ " & PI_SoukoRm & vbNewLine & _
                                             "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbNewLine & _
                                             "寸法１＝ " & CType(PI_Sunpou1, String) & vbNewLine & _
                                             "寸法２＝ " & CType(PI_Sunpou2, String) & vbNewLine & _
                                             "寸法３＝ " & CType(PI_Sunpou3, String) & vbNewLine & _
                                             "長さ　＝ " & CType(PI_Sunpou4, String) & vbNewLine & vbNewLine & _
                                             "最新の在庫数は下記の通りです" & vbNewLine & vbNewLine & _
                                             "● 最大在庫員数　設定値  ＝" & CType(typM53SoukoHin.SAIDAI_INSU, String) & vbNewLine & _
                                             "　 最大在庫重量　設定値  ＝" & CType(typM53SoukoHin.SAIDAI_JUR, String) & vbNewLine & _
                                             "*********************************************" & vbNewLine & _
                                             "　 実在庫員数　＝ " & CType(typZaikoDisp.JITU_INSU, String) & vbNewLine & _
                                             "　 実在庫重量＝ " & CType(typZaikoDisp.JITU_JUR, String) & vbNewLine & _
                                             "---------------------------------------------" & vbNewLine & _
                                             "● 有効在庫員数　＝ " & CType(typZaikoDisp.YUKO_INSU, String) & vbNewLine & _
                                             "　 有効在庫重量＝ " & CType(typZaikoDisp.YUKO_JUR, String)

                            Return intRtn
                        End If

                    Else
                        ' 『 実在庫 』 が『 最大在庫員数 』を越えたら、エラー。

                        If (typM53SoukoHin.SAIDAI_INSU < typZaikoDisp.JITU_INSU) Then
                            intRtn = 100
                            ' Same message layout as above; the ● marker moves to the actual-stock
                            ' line to show which figure was compared.
                            PO_ErrMsg = "有効在庫員数が、最大在庫員数を上回ります" & vbNewLine & vbNewLine & _
                                             "倉庫＝ " & PI_SoukoRm & vbNewLine & _
                                             "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbNewLine & _
                                             "寸法１＝ " & CType(PI_Sunpou1, String) & vbNewLine & _
                                             "寸法２＝ " & CType(PI_Sunpou2, String) & vbNewLine & _
                                             "寸法３＝ " & CType(PI_Sunpou3, String) & vbNewLine & _
                                             "長さ　＝ " & CType(PI_Sunpou4, String) & vbNewLine & vbNewLine & _
                                             "最新の在庫数は下記の通りです" & vbNewLine & vbNewLine & _
                                             "● 最大在庫員数　設定値  ＝" & CType(typM53SoukoHin.SAIDAI_INSU, String) & vbNewLine & _
                                             "　 最大在庫重量　設定値  ＝" & CType(typM53SoukoHin.SAIDAI_JUR, String) & vbNewLine & _
                                             "*********************************************" & vbNewLine & _
                                             "● 実在庫員数　＝ " & CType(typZaikoDisp.JITU_INSU, String) & vbNewLine & _
                                             "　 実在庫重量＝ " & CType(typZaikoDisp.JITU_JUR, String) & vbNewLine & _
                                             "---------------------------------------------" & vbNewLine & _
                                             "　 有効在庫員数　＝ " & CType(typZaikoDisp.YUKO_INSU, String) & vbNewLine & _
                                             "　 有効在庫重量＝ " & CType(typZaikoDisp.YUKO_JUR, String)

                            Return intRtn
                        End If
                    End If

                End If

            End With

            ' Reached when the combination passes, including when no maximum is set.
            Return 0

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with the class and
            ' method names. intRtn is still -255 here, because every other code is returned
            ' directly.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                         st.GetMethod().Name()

        Finally
            ' Cleanup errors are swallowed so disposal can never replace the result or message
            ' already set.
            Try
                If myDs IsNot Nothing Then
                    myDs.Dispose()
                    myDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' Only reached after an exception, so the result is -255.
        Return intRtn

    End Function
#End Region

    ''' <summary>
    ''' ロットチェック
    ''' </summary>
    ''' <param name="PI_FirstRow">(INP)処理対象の先頭行</param>
    ''' <param name="PI_LOT_NO">(INP)ロットNo</param>
    ''' <param name="PO_LotInfo">(OUT)ロット情報</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了、0以外:エラー</returns>
    Private Function GetLotRenban(ByVal PI_FirstRow As Integer _
                                   , ByVal PI_LOT_NO As String _
                                   , ByRef PO_LotInfo As FK13Lot.gtypFK13SelLot _
                                   , ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "GetLotRenban"
        ' Results are -255 for failures, 15 when the query reports the Inv status, 100 when more
        ' than one row matches, and 0 when exactly one row is found.
        Dim intRtn As Integer = -255
        Dim SQLStr As New System.Text.StringBuilder
        Dim udtRet As Com01Def.Com01Err
        Dim strHIN_CD As String
        Dim strSOUKO_CD As String
        Dim long1 As Decimal
        Dim long2 As Decimal
        Dim long3 As Decimal
        Dim long4 As Decimal
        Dim myDs As DataSet = Nothing
        Dim DS As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Trimmed before it is embedded in the SQL, so surrounding spaces never affect the
            ' match.
            PI_LOT_NO = PI_LOT_NO.Trim

            ' Reset first, so the caller sees initialized lot fields on every failure path.
            PO_LotInfo.Initialize()

            ' 品番ｺｰﾄﾞ

            strHIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            ' The key comes from the block that starts at PI_FirstRow, each value at its field's
            ' row offset Dan and column Retu. These are the same fields ZaikoCheck reads for a
            ' block.
            long1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            long2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            long3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
            long4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
            strSOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu)

            SQLStr.Length = 0
            SQLStr.AppendLine(" SELECT ")
            SQLStr.AppendLine(" R31.SUNPOU_1, ")
            SQLStr.AppendLine(" R31.SUNPOU_2, ")
            SQLStr.AppendLine(" R31.SUNPOU_3, ")
            SQLStr.AppendLine(" R31.SUNPOU_4, ")
            SQLStr.AppendLine(" R31.LOT_NO, ")
            SQLStr.AppendLine(" R31.LOT_RENBAN, ")
            ' ISNULL supplies '' or 0 for the lot columns, so the CType conversions below never
            ' meet DBNull for them.
            SQLStr.AppendLine(" ISNULL(R33.KIKAKU,'') AS KIKAKU, ")
            SQLStr.AppendLine(" ISNULL(R33.MILL_NO,'') AS MILL_NO, ")
            SQLStr.AppendLine(" ISNULL(R33.BIKOU,'') AS BIKOU, ")
            SQLStr.AppendLine(" ISNULL(R33.LOT_IN_YMD,'') AS LOT_IN_YMD, ")
            SQLStr.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA, ")
            SQLStr.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA ")
            SQLStr.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")

            ' ロットマスタとの関連
            SQLStr.AppendLine("  LEFT JOIN R33_LOT AS R33 ON  ")
            ' Pairs each warehouse-item row with its lot record by slip class, data number, detail
            ' sequence and lot serial, within the current company.
            SQLStr.AppendLine("  R33.DEN_BNR_CD = R31.DEN_BNR_CD AND   ")
            SQLStr.AppendLine("  R33.DATA_NO = R31.DATA_NO AND   ")
            SQLStr.AppendLine("  R33.MEI_SEQ = R31.MEI_SEQ AND   ")
            SQLStr.AppendLine("  R33.LOT_RENBAN = R31.LOT_RENBAN AND   ")
            SQLStr.AppendLine("  R33.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            SQLStr.AppendLine(" WHERE  ")
            ' Testing an R33 column in WHERE drops rows without a lot record, since NULL <> '' is
            ' not true. Rows whose lot has an empty arrival date are dropped as well.
            SQLStr.AppendLine(" R33.LOT_IN_YMD <> '' AND ")
            ' Single quotes are doubled so the values stay inside their SQL string literals.
            SQLStr.AppendLine(" R31.LOT_NO ='" & Replace(PI_LOT_NO, "'", "''") & "' AND ")
            SQLStr.AppendLine(" R31.HIN_CD ='" & Replace(strHIN_CD, "'", "''") & "' AND ")
            SQLStr.AppendLine(" R31.SOUKO_CD ='" & Replace(strSOUKO_CD, "'", "''") & "' AND  ")
            SQLStr.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")

            myDs = New DataSet
            udtRet = FK01.gcnnMain.ExecuteAdapter(SQLStr.ToString, myDs, "")
            ' The Inv status maps to 15 with no message. Any other failure sets a message and
            ' returns -255.
            If udtRet <> Com01Def.Com01Err.Ok Then
                If udtRet = Com01Def.Com01Err.Inv Then
                    intRtn = 15
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If
                Return intRtn
            End If

            ' ロットNoは、倉庫商品累計に１つしか存在できない。
            If myDs.Tables(0).Rows.Count > 1 Then
                ' More than one row returns 100 without a message and leaves PO_LotInfo
                ' initialized.
                Return 100
            Else


                ' ロット情報を設定する
                PO_LotInfo.SUNPOU_1 = CType(myDs.Tables(0).Rows(0)("SUNPOU_1"), Decimal)
                ' With exactly one row, its values fill PO_LotInfo. With no row, Rows(0) raises an
                ' exception, which the Catch turns into -255 with the exception text.
                PO_LotInfo.SUNPOU_2 = CType(myDs.Tables(0).Rows(0)("SUNPOU_2"), Decimal)
                PO_LotInfo.SUNPOU_3 = CType(myDs.Tables(0).Rows(0)("SUNPOU_3"), Decimal)
                PO_LotInfo.SUNPOU_4 = CType(myDs.Tables(0).Rows(0)("SUNPOU_4"), Decimal)
                ' Only LOT_NO is trimmed; KIKAKU, BIKOU, MILL_NO and LOT_IN_YMD keep any stored
                ' padding.
                PO_LotInfo.LOT_NO = CType(myDs.Tables(0).Rows(0)("LOT_NO"), String).Trim
                PO_LotInfo.LOT_RENBAN = CType(myDs.Tables(0).Rows(0)("LOT_RENBAN"), Integer)
                PO_LotInfo.KIKAKU = CType(myDs.Tables(0).Rows(0)("KIKAKU"), String)
                PO_LotInfo.BIKOU = CType(myDs.Tables(0).Rows(0)("BIKOU"), String)
                PO_LotInfo.MILL_NO = CType(myDs.Tables(0).Rows(0)("MILL_NO"), String)
                PO_LotInfo.LOT_IN_YMD = CType(myDs.Tables(0).Rows(0)("LOT_IN_YMD"), String)
                PO_LotInfo.LOT_SUR_GENTANKA = CType(myDs.Tables(0).Rows(0)("LOT_SUR_GENTANKA"), Decimal)
                PO_LotInfo.LOT_JUR_GENTANKA = CType(myDs.Tables(0).Rows(0)("LOT_JUR_GENTANKA"), Decimal)
            End If

            Return 0

        Catch ex As Exception
            ' Uses the same message format as ZaikoCheck: the exception text, then the class and
            ' method names.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                         st.GetMethod().ReflectedType.ToString() & vbNewLine & _
                         st.GetMethod().Name()

        Finally
            ' Each dataset is disposed inside its own Try, so a failure on one never stops the
            ' other or alters the result.
            Try
                If myDs IsNot Nothing Then
                    myDs.Dispose()
                    myDs = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If DS IsNot Nothing Then
                    DS.Dispose()
                    DS = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' Only reached after an exception, so the result is -255.
        Return intRtn

    End Function
End Class
