' Checks whether the quantities on the detail spread would push the stock for one warehouse,
' product and four-size key, or for one lot, below zero or below its configured minimum.
' ZaikoCheck reads the minimum settings and the database stock through FK13_ZAIKO (and FK13Lot for
' a lot) and totals them. It then walks each multi-row record of spd1_Main, negates the record's
' quantities, and adjusts effective stock according to the shipping flag stored for that line in
' m_UriOld. Keys already checked are remembered in the shared arrays m_ZaikoChecked and
' m_ZaikoChecked_Lot, so repeated calls for the same key return 0 at once. The result is 0 when
' stock suffices, 100 with a message in PO_ErrMsg on a shortage, and -255 on a failed lookup or an
' exception.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Fields.Behaviors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '画面呼出し元設定値格納用

    '画面表示項目権限制御情報

    '基準となる売上情報格納用

    '修正前の売上データの内容

    '締め処理関連の状態情報

    '当該倉庫・商品等について在庫チェック済フラグテーブル

    '-------------------------------------------------------------------------------
    '商品在庫チェック。
    '　前回チェック時からキーの値に変化があった場合に、在庫数をDBから取得する
    '-------------------------------------------------------------------------------
    Private Function ZaikoCheck(ByVal PI_SoukoCd As String, ByVal PI_SoukoRm As String, ByVal PI_HinCd As String, ByVal PI_Sunpou1 As Decimal, ByVal PI_Sunpou2 As Decimal, ByVal PI_Sunpou3 As Decimal, ByVal PI_Sunpou4 As Decimal, ByVal PI_LotRenban As Integer, ByRef PO_ErrMsg As String) As Integer

        ' -255 remains the result for every early Exit Function and for the Catch path; only
        ' Return 0 and the three assignments of 100 change it.
        ZaikoCheck = -255

        'DB関連
        Dim sqlDs As New DataSet
        Dim intRtn As Integer

        'データ項目定義
        Dim typKey As New FK13_ZAIKO.typZaikoCalcInfo
        Dim typZaiko_Genmou As New FK13_ZAIKO.typM53SoukoHin
        Dim typUrihenSum As New FK13_ZAIKO.typZaikoCalcInfo

        Dim ii As Integer, jj As Integer, intRow As Integer, intDan As Integer
        Dim blnSaiteiNasi As Boolean = False
        Dim decInsu_LotTotal As Decimal
        Dim decJuryoSu_LotTotal As Decimal
        Dim intLotRenban As Integer = 0

        Dim decLot_TugouJitu As Decimal
        Dim decLot_TugouYuko As Decimal
        Dim strSyouhinCd As String
        Dim blnToriKesi As Boolean
        Dim strKbnCd As String
        Dim strSoukoCd As String
        Dim decSunpou1 As Decimal
        Dim decSunpou2 As Decimal
        Dim decSunpou3 As Decimal
        Dim decSunpou4 As Decimal
        Dim intUrianbun As Integer
        Dim intSujiTmp As Integer
        Dim emSyukkaFl As FKDef.genmSyukkaFl
        Dim emSyukkaFl_Gamen As FKDef.genmSyukkaFl
        Dim decJituInsu As Decimal
        Dim decJituJur As Decimal
        Dim decYukoInsu As Decimal
        Dim decYukoJur As Decimal
        Dim strMsg_Zaiko_Insu As String

        Try
            PO_ErrMsg = ""

            typKey.Initialize()
            typKey.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            typKey.Soukoinfo.SOUKO_CD = PI_SoukoCd.Trim
            typKey.HIN_CD = PI_HinCd.Trim
            typKey.SUNPOU_1 = PI_Sunpou1
            typKey.SUNPOU_2 = PI_Sunpou2
            typKey.SUNPOU_3 = PI_Sunpou3
            typKey.SUNPOU_4 = PI_Sunpou4
            ' Sets the class code "5" and the target's DATA_NO on the stock key; the same pair is
            ' passed to GetOneLotZaiko, so both lookups get the same slip identification.
            typKey.JOGAI_DEN_BNR_CD = "5"
            typKey.JOGAI_URI_DATA_NO = m_Target.DATA_NO

            '0在庫も表示する
            typKey.ZaikoUnderZeroDisp = True

            ' Key for the minimum-stock lookup; its SAITEI_INSU and SAITEI_JUR are the values the
            ' later comparison and message use.
            typZaiko_Genmou.SOUKO_CD = PI_SoukoCd.Trim
            typZaiko_Genmou.HIN_CD = PI_HinCd.Trim
            typZaiko_Genmou.SUNPOU_1 = PI_Sunpou1
            typZaiko_Genmou.SUNPOU_2 = PI_Sunpou2
            typZaiko_Genmou.SUNPOU_3 = PI_Sunpou3
            typZaiko_Genmou.SUNPOU_4 = PI_Sunpou4

            '当該倉庫・商品等についてチェック済下の場合
            '　⇒　本関数を呼出時の箇所でチェック済

            For intDan = 1 To m_ZaikoChecked.Length - 1
                ' Index 0 is never compared or filled, and entries start at 1, so a one-element
                ' array acts as empty. A match on warehouse, product and all four sizes ends the
                ' call with 0 and no query.
                If m_ZaikoChecked(intDan).SOUKO_CD = typKey.Soukoinfo.SOUKO_CD AndAlso m_ZaikoChecked(intDan).HIN_CD = typKey.HIN_CD AndAlso m_ZaikoChecked(intDan).SUNPOU_1 = typKey.SUNPOU_1 AndAlso m_ZaikoChecked(intDan).SUNPOU_2 = typKey.SUNPOU_2 AndAlso m_ZaikoChecked(intDan).SUNPOU_3 = typKey.SUNPOU_3 AndAlso m_ZaikoChecked(intDan).SUNPOU_4 = typKey.SUNPOU_4 Then
                    '呼出元での既チェック判定に漏れがあった場合の保険のつもり
                    Return 0
                End If
            Next intDan
            ' The key is registered before any stock is read, so a later call with the same key
            ' returns 0 even if this call ends with 100, -255 or an exception.
            intDan = m_ZaikoChecked.Length
            ReDim Preserve m_ZaikoChecked(intDan)
            With m_ZaikoChecked(intDan)
                .SOUKO_CD = typKey.Soukoinfo.SOUKO_CD
                .SOUKO_RM = typKey.Soukoinfo.SOUKO_RM
                .HIN_CD = typKey.HIN_CD
                .SUNPOU_1 = typKey.SUNPOU_1
                .SUNPOU_2 = typKey.SUNPOU_2
                .SUNPOU_3 = typKey.SUNPOU_3
                .SUNPOU_4 = typKey.SUNPOU_4
            End With

            'LOT連番
            '　当該倉庫・商品・寸法等に対する指定LOT連番がチェック済の場合
            '　⇒　本関数を呼出時の箇所でチェック済
            For intDan = 1 To m_ZaikoChecked_Lot.Length - 1
                ' Only the lot number is compared, not warehouse, product or sizes. A lot of 0
                ' means no lot and is never appended below.
                If m_ZaikoChecked_Lot(intDan).LOT_RENBAN = PI_LotRenban Then
                    '呼出元での既チェック判定に漏れがあった場合の保険のつもり
                    Return 0
                End If
            Next intDan
            If PI_LotRenban <> 0 Then
                intDan = m_ZaikoChecked_Lot.Length
                ReDim Preserve m_ZaikoChecked_Lot(intDan)
                m_ZaikoChecked_Lot(intDan).LOT_RENBAN = PI_LotRenban
            End If


            '現在庫数取得
            '最低在庫員数,最低在庫重量の取得
            sqlDs = New DataSet
            ' A return of 15 means no minimum is configured: the check goes on and only the
            ' message wording changes. Any other non-zero result exits with -255 and whatever the
            ' lookup left in PO_ErrMsg.
            intRtn = FK13_ZAIKO.GetSaiteiSaidaiZaiko(typZaiko_Genmou, PO_ErrMsg)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    blnSaiteiNasi = True
                Else
                    Exit Function
                End If
            End If

            sqlDs = New DataSet
            ' Only negative results abort; an empty DataSet leaves all sums at zero.
            intRtn = FK13_ZAIKO.GetZaikoData(typKey, sqlDs, PO_ErrMsg, True)
            If intRtn < 0 Then
                Exit Function
            End If

            '倉庫・商品単位で、今回の画面表示内容に反映する。
            typUrihenSum.Initialize()
            ' All returned rows are added into one total. The key fields are overwritten by each
            ' row, while the four quantities accumulate; e.g. rows with JITU_INSU 30 and 20 give
            ' 50.
            If sqlDs.Tables.Count <> 0 Then
                For ii = 0 To sqlDs.Tables(0).Rows.Count - 1
                    With sqlDs.Tables(0).Rows(ii)
                        typUrihenSum.Soukoinfo.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                        typUrihenSum.HIN_CD = CStr(.Item("HIN_CD")).Trim
                        typUrihenSum.SUNPOU_1 = .Item("SUNPOU_1")
                        typUrihenSum.SUNPOU_2 = .Item("SUNPOU_2")
                        typUrihenSum.SUNPOU_3 = .Item("SUNPOU_3")
                        typUrihenSum.SUNPOU_4 = .Item("SUNPOU_4")
                        typUrihenSum.JITU_INSU += CDec(.Item("JITU_INSU"))
                        typUrihenSum.JITU_JUR += CDec(.Item("JITU_JUR"))
                        typUrihenSum.YUKO_INSU += CDec(.Item("YUKO_INSU"))
                        typUrihenSum.YUKO_JUR += CDec(.Item("YUKO_JUR"))
                    End With
                Next ii
            End If

            'LOT連番現在量取得
            '対象LOT連番指定の場合
            If PI_LotRenban <> 0 Then
                sqlDs = New DataSet
                ' Only when a lot number is given is the lot stock read; otherwise
                ' decLot_TugouJitu keeps its default 0, so the lot test after the loop depends
                ' only on the screen total.
                intRtn = FK13Lot.GetOneLotZaiko(PI_LotRenban, decLot_TugouJitu, decLot_TugouYuko, PO_ErrMsg, "5", m_Target.DATA_NO)
                If intRtn < 0 Then
                    Exit Function
                End If
            End If

            '明細のスクロールバーの最大位置までの範囲でループする
            intRow = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                intRow = intRow - m_SpdInfo.DanSuu '表示の最後に常に空行が存在する場合、これを除く
            End If
            decInsu_LotTotal = 0       '画面上Lot合計（員数）
            decJuryoSu_LotTotal = 0    '画面上Lot合計（重量）
            With m_SpdInfo
                ' intDan is the first row of each record. E.g. DanSuu 2, RowCount 10, RowAdd on:
                ' intRow = 9 - 2 = 7, and the loop runs 0 to 6 step 2, visiting rows 0, 2, 4 and 6
                ' and skipping the blank record in rows 8-9.
                For intDan = 0 To intRow - .DanSuu + 1 Step .DanSuu
                    'スプレッドの表示内容でループし、画面上増減を売上返品につき"負数"で集計する

                    '実数員数
                    decJituInsu = 0
                    '実数重量
                    decJituJur = 0
                    '有効員数
                    decYukoInsu = 0
                    '有効重量
                    decYukoJur = 0

                    ' Fld(n).Dan is the row offset within the record and Fld(n).Retu the column.
                    ' Fields 43 and 45 locate this line in m_UriOld.Bd, and field 0 is read as the
                    ' cancel flag.
                    intUrianbun = SpdComm.GetCellValue_Integer(spd1_Main, intDan + .Fld(43).Dan, .Fld(43).Retu)
                    intSujiTmp = SpdComm.GetCellValue_Integer(spd1_Main, intDan + .Fld(45).Dan, .Fld(45).Retu)
                    blnToriKesi = SpdComm.GetCellValue_Boolean(spd1_Main, intDan + .Fld(0).Dan, .Fld(0).Retu)
                    strKbnCd = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(46).Dan, .Fld(46).Retu)
                    strSyouhinCd = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(7).Dan, .Fld(7).Retu)
                    strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, intDan + .Fld(9).Dan, .Fld(9).Retu)
                    decSunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(12).Dan, .Fld(12).Retu)
                    decSunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(15).Dan, .Fld(15).Retu)
                    decSunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(18).Dan, .Fld(18).Retu)
                    decSunpou4 = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(21).Dan, .Fld(21).Retu)
                    ' Fields 25 and 26 enter as negative amounts, e.g. 12 on screen becomes -12,
                    ' so adding them to the stock total subtracts them.
                    decJituInsu = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(25).Dan, .Fld(25).Retu) * -1
                    decJituJur = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(26).Dan, .Fld(26).Retu) * -1

                    ' Shipping flag as currently shown, as opposed to the flag stored in the
                    ' previous slip data looked up below.
                    emSyukkaFl_Gamen = SpdComm.GetCellValue_Integer(spd1_Main, intDan + .Fld(84).Dan, .Fld(84).Retu)

                    If PI_LotRenban <> 0 Then
                        intLotRenban = SpdComm.GetCellValue_Integer(spd1_Main, intDan + .Fld(6).Dan, .Fld(6).Retu)
                        ' Lines with this lot number are totalled in their negated form whatever
                        ' their cancel flag, warehouse or sizes.
                        If PI_LotRenban = intLotRenban Then
                            '指定されたLot連番の場合
                            decInsu_LotTotal = decInsu_LotTotal + decJituInsu
                            decJuryoSu_LotTotal = decJuryoSu_LotTotal + decJituJur
                        End If
                    End If


                    '変更前の売上データで同じ行を探し、出荷ﾌﾗｸﾞの値による影響を加算
                    emSyukkaFl = Nothing
                    ' Matches field 43 against JDATA_NO and field 45 against JMEI_SEQ. Without a
                    ' match, emSyukkaFl keeps the enum's default value set just above.
                    For jj = 0 To m_UriOld.Bd.Count - 1
                        If intUrianbun = m_UriOld.Bd(jj).JDATA_NO AndAlso intSujiTmp = m_UriOld.Bd(jj).JMEI_SEQ Then
                            emSyukkaFl = m_UriOld.Bd(jj).SYUKKA_FL
                            Exit For
                        End If
                    Next jj

                    ' For a line stored as fully shipped, only a cancelled line changes the
                    ' amounts: actual quantities drop to 0 and effective quantities become the
                    ' negated fields 62/63. A non-cancelled line keeps its negated actual
                    ' quantities and zero effective ones.
                    If emSyukkaFl = FKDef.genmSyukkaFl.All Then
                        '"全出荷"の場合、在庫は出荷済の為、本来在庫から減じられるべき出荷数量は無い
                        If blnToriKesi Then
                            '取消データの場合
                            decJituInsu = 0
                            decJituJur = 0
                            decYukoInsu = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(62).Dan, .Fld(62).Retu) * -1
                            decYukoJur = SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(63).Dan, .Fld(63).Retu) * -1
                        End If
                    Else
                        Select Case emSyukkaFl_Gamen
                            Case FKDef.genmSyukkaFl.All    '全出荷
                                If Not blnToriKesi Then   '取消データではない場合
                                    ' The double negation gives effective = +field 62 - field 58;
                                    ' e.g. field 62 = 10 and field 58 = 4 give +6.
                                    decYukoInsu = decYukoInsu - SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(62).Dan, .Fld(62).Retu) * -1
                                    decYukoJur = decYukoJur - SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(63).Dan, .Fld(63).Retu) * -1

                                    decYukoInsu = decYukoInsu + SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(58).Dan, .Fld(58).Retu) * -1
                                    decYukoJur = decYukoJur + SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(59).Dan, .Fld(59).Retu) * -1
                                End If

                            Case FKDef.genmSyukkaFl.Itibu  '一部出荷
                                If Not blnToriKesi Then   '取消データではない場合
                                    ' Subtracting the negated field 25 adds it back. E.g. 12 on
                                    ' screen gives +12 effective beside -12 actual, which nets to
                                    ' 0 once actual is added into effective after the loop.
                                    decYukoInsu = decYukoInsu - SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(25).Dan, .Fld(25).Retu) * -1
                                    decYukoJur = decYukoJur - SpdComm.GetCellValue_Decimal(spd1_Main, intDan + .Fld(26).Dan, .Fld(26).Retu) * -1
                                End If
                        End Select
                    End If

                    ' A line counts only when its product, warehouse and four sizes equal the
                    ' checked key. A cancelled line counts only if the previous slip had it fully
                    ' shipped.
                    If (blnToriKesi = False _
                        AndAlso typKey.HIN_CD = strSyouhinCd _
                        AndAlso typKey.Soukoinfo.SOUKO_CD = strSoukoCd _
                        AndAlso typKey.SUNPOU_1 = decSunpou1 _
                        AndAlso typKey.SUNPOU_2 = decSunpou2 _
                        AndAlso typKey.SUNPOU_3 = decSunpou3 _
                        AndAlso typKey.SUNPOU_4 = decSunpou4) _
                    Or (blnToriKesi = True _
                        AndAlso typKey.HIN_CD = strSyouhinCd _
                        AndAlso typKey.Soukoinfo.SOUKO_CD = strSoukoCd _
                        AndAlso typKey.SUNPOU_1 = decSunpou1 _
                        AndAlso typKey.SUNPOU_2 = decSunpou2 _
                        AndAlso typKey.SUNPOU_3 = decSunpou3 _
                        AndAlso typKey.SUNPOU_4 = decSunpou4 _
                        AndAlso emSyukkaFl = FKDef.genmSyukkaFl.All) Then
                        '(指定された在庫KEYに対してのもので、)
                        '通常の売上で出荷指示や一部出荷の場合、

                        '"出荷指示"の場合
                        If strKbnCd = "510" OrElse strKbnCd = "520" OrElse _
                           strKbnCd = "511" OrElse strKbnCd = "521" Then

                            ' Only division codes 510, 520, 511 and 521 in field 46 reach the
                            ' totals; lines with other codes change nothing.
                            typUrihenSum.JITU_INSU += decJituInsu
                            typUrihenSum.JITU_JUR += decJituJur
                            typUrihenSum.YUKO_INSU += decYukoInsu
                            typUrihenSum.YUKO_JUR += decYukoJur
                        End If

                    End If

                Next intDan
            End With

            'この段階では在庫数は減じる前のデータ
            typUrihenSum.YUKO_INSU = typUrihenSum.YUKO_INSU + typUrihenSum.JITU_INSU
            ' Effective stock becomes actual plus the effective adjustments, for count and weight
            ' alike; e.g. JITU_INSU 88 and YUKO_INSU -10 give YUKO_INSU 78.
            typUrihenSum.YUKO_JUR = typUrihenSum.YUKO_JUR + typUrihenSum.JITU_JUR

            'LOT連番の在庫がマイナスになる場合
            If (decInsu_LotTotal + decLot_TugouJitu) < 0 Then
                ' Screen lot total plus database lot stock below zero is a shortage, e.g. -15 + 10
                ' = -5 returns 100. Only the actual-count lot value is tested.
                ZaikoCheck = 100
                PO_ErrMsg = "LOT連番:" & PI_LotRenban & vbCrLf & "の在庫数量が 0 を下回ります"
                Exit Function
            End If

            strMsg_Zaiko_Insu = "最低在庫員数を下回ります"
            ' A minimum of 0, or none configured, switches the wording from below-minimum to
            ' would-be-negative. The comparison below still uses SAITEI_INSU.
            If typZaiko_Genmou.SAITEI_INSU = 0 Or blnSaiteiNasi Then
                strMsg_Zaiko_Insu = "マイナスになります"
            End If

            '有効在庫で判断する場合
            If FK01.gkinoURI_PRIORITY_YUKOZAIKO Then
                ' With the effective-stock setting on, only the effective count is compared;
                ' weight is shown in the message but not tested. E.g. minimum 10 and effective
                ' count 8 return 100.
                If typZaiko_Genmou.SAITEI_INSU > typUrihenSum.YUKO_INSU Then
                    ZaikoCheck = 100
                    PO_ErrMsg = "有効在庫員数が、" & strMsg_Zaiko_Insu & vbCrLf & vbCrLf & _
                                "倉庫＝ " & PI_SoukoRm & vbCrLf & _
                                "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf & _
                                "寸法１＝ " & PI_Sunpou1 & vbCrLf & _
                                "寸法２＝ " & PI_Sunpou2 & vbCrLf & _
                                "寸法３＝ " & PI_Sunpou3 & vbCrLf & _
                                "長さ＝ " & PI_Sunpou4 & vbCrLf & vbCrLf & _
                                "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf & _
                                "● 最低在庫員数　設定値＝" & typZaiko_Genmou.SAITEI_INSU & vbCrLf & _
                                "　 最低在庫重量　設定値＝" & typZaiko_Genmou.SAITEI_JUR & vbCrLf & _
                                "*********************************************" & vbCrLf & _
                                "　 実在庫員数＝ " & typUrihenSum.JITU_INSU & vbCrLf & _
                                "　 実在庫重量＝ " & typUrihenSum.JITU_JUR & vbCrLf & _
                                "---------------------------------------------" & vbCrLf & _
                                "● 有効在庫員数＝ " & typUrihenSum.YUKO_INSU & vbCrLf & _
                                "　 有効在庫重量＝ " & typUrihenSum.YUKO_JUR
                    Exit Function
                End If
            Else
                ' Otherwise the actual count is compared the same way; the ● in the message marks
                ' which figure was tested.
                If typZaiko_Genmou.SAITEI_INSU > typUrihenSum.JITU_INSU Then
                    ZaikoCheck = 100
                    PO_ErrMsg = "実在庫員数が、" & strMsg_Zaiko_Insu & vbCrLf & vbCrLf & _
                                "倉庫＝ " & PI_SoukoRm & vbCrLf & _
                                "商品ｺｰﾄﾞ＝ " & PI_HinCd & vbCrLf & _
                                "寸法１＝ " & PI_Sunpou1 & vbCrLf & _
                                "寸法２＝ " & PI_Sunpou2 & vbCrLf & _
                                "寸法３＝ " & PI_Sunpou3 & vbCrLf & _
                                "長さ＝ " & PI_Sunpou4 & vbCrLf & vbCrLf & _
                                "最新の在庫数は下記の通りです" & vbCrLf & vbCrLf & _
                                "● 最低在庫員数　設定値＝" & typZaiko_Genmou.SAITEI_INSU & vbCrLf & _
                                "　 最低在庫重量　設定値＝" & typZaiko_Genmou.SAITEI_JUR & vbCrLf & _
                                "*********************************************" & vbCrLf & _
                                "● 実在庫員数＝ " & typUrihenSum.JITU_INSU & vbCrLf & _
                                "　 実在庫重量＝ " & typUrihenSum.JITU_JUR & vbCrLf & _
                                "---------------------------------------------" & vbCrLf & _
                                "　 有効在庫員数＝ " & typUrihenSum.YUKO_INSU & vbCrLf & _
                                "　 有効在庫重量＝ " & typUrihenSum.YUKO_JUR
                    Exit Function
                End If
            End If


            Return 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names this class
            ' and ZaikoCheck. The result stays -255.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & _
                        vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs on every path, including early exits. Only the DataSet held at exit is
            ' disposed; earlier instances replaced by New DataSet are left to the garbage
            ' collector. Errors while disposing are swallowed and cannot replace the result.
            Try
                If Not sqlDs Is Nothing Then
                    sqlDs.Dispose()
                    sqlDs = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try
    End Function

End Class
