' Computes current and available stock for one warehouse and item code. It combines stored figures
' fetched through FK11 with quantities still held in the spd1_Main grid, and separately checks
' whether a purchase header row exists. CalcGenZaiko is the entry point: it reads the stock master
' and cumulative totals, then calls GetMeisaiJyuZanSur and GetMeisaiUriSur to scan the grid and
' adds or subtracts their sums. Both grid scanners walk the sheet in records of m_SpdInfo.DanSuu
' rows, find each field through m_SpdInfo.Fld(n).Dan and .Retu, and drop the trailing add record
' when m_GamenKyoka.RowAdd is set. Every function starts its result at -255, returns 0 on success
' and reports failures through PO_ErrMsg.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    '----- 仕入データヘッダの存在チェック -----
    Private Function Seek_D31_SIR_HD_2(ByVal PI_SirDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim lngRtn As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Try
            ' -255 stays the result for any read failure or exception; only the branches below
            ' replace it with 15 or 0.
            Seek_D31_SIR_HD_2 = -255
            PO_ErrMsg = ""
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " SH.DATA_NO "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " D31_SIR_HD AS SH "
            strSQL = strSQL & "WHERE "
            ' The data number goes in as plain digits via CStr, while single quotes in the company
            ' code are doubled so the value stays inside its SQL string literal.
            strSQL = strSQL & " SH.DATA_NO = " & CStr(PI_SirDataNo) & " AND "
            strSQL = strSQL & " SH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            '
            ds = New DataSet
            ' Existence is judged only from ExecuteAdapter's return code, and the rows placed in
            ' ds are never read. Com01Err.Inv yields 15 with an empty message, any other non-zero
            ' code yields -255 with a message, and 0 yields 0.
            lngRtn = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If lngRtn <> 0 Then
                If lngRtn = Com01Def.Com01Err.Inv Then
                    Seek_D31_SIR_HD_2 = 15
                    Exit Function
                Else
                    PO_ErrMsg = "仕入データヘッダの読み込みに失敗しました。"
                    Exit Function
                End If
            End If
            '
            Seek_D31_SIR_HD_2 = 0
            '
        Catch objException As Exception
            ' Frame 0 of a new StackTrace is the running method itself, so the message holds the
            ' exception text followed by this method's reflected type and name; the other catch
            ' blocks build their message the same way.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Function
        Finally
            ' Disposal sits in Finally so it also runs on the early Exit Function paths; an
            ' exception while disposing is swallowed so it cannot disturb the result already set.
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch objException2 As Exception
            End Try
        End Try
    End Function

    '''--------------------------------------------------------------------------------
    ''' <summary>
    '''     現在在庫数の算出を行います。</summary>
    ''' <param name="PI_SoukoCd">  (I )倉庫コード</param>
    ''' <param name="PI_HinCd">    (I )品名コード</param>
    ''' <param name="PI_Sunpou1">  (I )寸法1</param>
    ''' <param name="PI_Sunpou2">  (I )寸法2</param>
    ''' <param name="PI_Sunpou3">  (I )寸法3</param>
    ''' <param name="PI_Sunpou4">  (I )寸法4</param>
    ''' <param name="PI_KjnYmd">   (I )基準年月日</param>
    ''' <param name="PO_GenZaiko"> (O )現在在庫構造体</param>
    ''' <param name="PO_ErrMsg">   (O )エラーメッセージ</param>
    ''' <returns>
    '''      0  :正常
    '''      0以外:エラー</returns>
    '''--------------------------------------------------------------------------------
    Private Function CalcGenZaiko(PI_SoukoCd As String,
                           PI_HinCd As String,
                           PI_Sunpou1 As Decimal,
                           PI_Sunpou2 As Decimal,
                           PI_Sunpou3 As Decimal,
                           PI_Sunpou4 As Decimal,
                           PI_KjnYmd As String,
                           ByRef PO_GenZaiko As typGenZaiko,
                           ByRef PO_ErrMsg As String) As Integer

        ' r receives the stock master row, s_Sirk and s_Sirk_Moto the two cumulative totals, and
        ' HR/HJ the count and weight from GetHtuZanSur.
        Dim r As FK11.gtypFK11ZaikoM = Nothing
        Dim s_Sirk As FK11.gtypFK11RuikeiSum = Nothing
        Dim s_Sirk_Moto As FK11.gtypFK11RuikeiSum = Nothing
        Dim HR As Decimal = 0
        Dim HJ As Decimal = 0
        Dim iRet As Integer = 0

        Dim intUriDataNo As Integer = 0
        Dim UriSuu As Decimal = 0
        Dim UriJuu As Decimal = 0
        Dim JyuZanSuu As Decimal = 0
        Dim JyuZanJuu As Decimal = 0
        '**********↓↓↓2018/08/09 カスタマイズ START↓↓↓**********
        Dim JyuZanSuu_Meisai As Decimal = 0
        Dim JyuZanJuu_Meisai As Decimal = 0
        ' Filled by GetMeisaiJyuZanSur with the DATA_NO/MEI_SEQ keys of matching grid records,
        ' then handed to FK11.GetJyuZanSur.
        Dim List_Meisai As New List(Of FK11.gtypFK11JogaiMeisai)
        '**********↑↑↑2018/08/09 カスタマイズ END↑↑↑**********
        Try
            CalcGenZaiko = -255
            PO_ErrMsg = ""
            ' The output is reset first, so on any early exit the caller gets the initialized
            ' structure together with the failing return code.
            PO_GenZaiko.Initialize()
            '
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            ' Codes are trimmed before the check, so blank or all-space codes return -150 without
            ' any read and with an empty PO_ErrMsg.
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                CalcGenZaiko = -150
                Exit Function
            End If
            '
            '============================================================================
            ' 在庫マスターの読込
            '============================================================================
            iRet = FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, r, PO_ErrMsg)
            ' A negative callee result exits with -255 and leaves whatever message the callee
            ' wrote in PO_ErrMsg; the later FK11 reads are checked the same way.
            If iRet < 0 Then
                Exit Function
            End If
            ' The four SAITEI/SAIDAI values are copied straight from the master row; the stock
            ' quantities below come from the other reads.
            PO_GenZaiko.SaiteiZai_Sur = r.SAITEI_ZAI_SUR
            PO_GenZaiko.SaidaiZai_Sur = r.SAIDAI_ZAI_SUR
            PO_GenZaiko.SaiteiZai_Jur = r.SAITEI_ZAI_JUR
            PO_GenZaiko.SaidaiZai_Jur = r.SAIDAI_ZAI_JUR
            '
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Add_2
                Case Else
                    ' In the Add_1/Add_2 modes the data number stays 0; in every other mode
                    ' m_UriOld.DATA_NO is passed into both cumulative reads.
                    intUriDataNo = m_UriOld.DATA_NO
            End Select
            '
            '============================================================================
            '累計数の読み込み（SIRK）
            '============================================================================
            iRet = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, PI_KjnYmd, s_Sirk, PO_ErrMsg, "5", intUriDataNo, True, True, "", 0)
            If iRet < 0 Then
                Exit Function
            End If
            '
            iRet = FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, PI_KjnYmd, s_Sirk_Moto, PO_ErrMsg, "5", intUriDataNo)
            If iRet < 0 Then
                Exit Function
            End If
            '============================================================================
            ' 外部仮置数の読込
            '============================================================================
            iRet = FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, PI_KjnYmd, PI_KjnYmd, HR, HJ, 0, PO_ErrMsg, 0, 0)
            If iRet < 0 Then
                Exit Function
            End If
            '
            '============================================================================
            '受注数の読込
            '============================================================================
            '**********↓↓↓2018/08/09 カスタマイズ START↓↓↓**********
            iRet = GetMeisaiJyuZanSur(PI_SoukoCd, PI_HinCd, JyuZanSuu_Meisai, JyuZanJuu_Meisai, List_Meisai, PO_ErrMsg)
            ' Unlike the other calls, any non-zero result aborts here, although GetMeisaiJyuZanSur
            ' itself returns only 0 or -255.
            If iRet <> 0 Then
                Exit Function
            End If

            ' This read must follow GetMeisaiJyuZanSur because it receives that method's key list;
            ' the grid's own remaining quantities are then added to its result to give one
            ' combined order figure.
            iRet = FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, JyuZanSuu, JyuZanJuu, 0, PO_ErrMsg, List_Meisai, 0)
            If iRet < 0 Then
                Exit Function
            Else
                JyuZanSuu = JyuZanSuu + JyuZanSuu_Meisai
                JyuZanJuu = JyuZanJuu + JyuZanJuu_Meisai
            End If
            '**********↑↑↑2018/08/09 カスタマイズ END↑↑↑**********

            '============================================================================
            '仮入出荷数取得
            '============================================================================
            iRet = GetMeisaiUriSur(PI_SoukoCd, PI_HinCd, UriSuu, UriJuu, PO_ErrMsg)
            If iRet < 0 Then
                Exit Function
            End If

            '**********↓↓↓2018/02/05 追加ワーおかしくなる対応 START↓↓↓**********
            '仮入、出荷数が加算されるため、減数を行う。
            s_Sirk.SUR = s_Sirk.SUR - UriSuu
            s_Sirk.JUR = s_Sirk.JUR - UriJuu
            s_Sirk_Moto.SUR = s_Sirk_Moto.SUR - UriSuu
            s_Sirk_Moto.JUR = s_Sirk_Moto.JUR - UriJuu
            '**********↑↑↑2018/02/05 追加ワーおかしくなる対応 END↑↑↑**********

            '
            '============================================================================
            ' 現在在庫数の計算とセット（数量）
            '============================================================================
            PO_GenZaiko.JituSur = s_Sirk.SUR
            PO_GenZaiko.JituJur = s_Sirk.JUR
            ' Example with s_Sirk_Moto.SUR 90, HR 5 and JyuZanSuu 30: the Yes setting gives 90 + 5
            ' - 30 = 65, while any other setting gives 90 - 30 = 60. Nothing stops either result
            ' from going negative.
            If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                PO_GenZaiko.YukoSur = s_Sirk_Moto.SUR + HR - JyuZanSuu
                PO_GenZaiko.YukoJur = s_Sirk_Moto.JUR + HJ - JyuZanJuu
            Else
                PO_GenZaiko.YukoSur = s_Sirk_Moto.SUR - JyuZanSuu
                PO_GenZaiko.YukoJur = s_Sirk_Moto.JUR - JyuZanJuu
            End If
            '
            CalcGenZaiko = 0
            '
        Catch objException As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Sums the count (field 25) and weight (field 26) of grid records for the given warehouse and
    ''' item whose field 0 flag is false and whose field 46 value is not 512, 522 or 590. The
    ''' outputs are zeroed first and assigned only after the full walk, so an exception returns -255
    ''' with both at 0.
    ''' </summary>
    Private Function GetMeisaiUriSur(ByVal PI_SoukoCd As String,
                           ByVal PI_HinCd As String,
                           ByRef PO_UriSur As Decimal,
                           ByRef PO_UriJur As Decimal,
                           ByRef PO_ErrMsg As String) As Integer

        Dim Row1 As Integer = 0
        Dim RowCnt As Integer = 0
        Dim uriMeisai As Boolean
        Dim strSyukkaKbn As String
        Dim strSoukoCd As String = ""
        Dim strHinCd As String
        Dim dcmSyukkaSur As Decimal = 0
        Dim dcmSyukkaJur As Decimal = 0

        Try
            '
            '初期処理
            GetMeisaiUriSur = -255
            PO_ErrMsg = ""
            '
            '初期化
            PO_UriSur = 0
            PO_UriJur = 0
            '
            '入力パラメータチェック
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            '
            '============================================================================
            ' 明細部の検索
            '============================================================================
            '最終行（追加行は除く）の検索
            RowCnt = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                '行追加可の場合
                RowCnt = RowCnt - m_SpdInfo.DanSuu
            End If
            ' Row1 is the first row of each DanSuu-row record. Example: RowCount 10, DanSuu 2 and
            ' RowAdd on give RowCnt 7 and an upper bound of 6, so Row1 takes 0, 2, 4 and 6, and
            ' rows 8-9 are skipped.
            For Row1 = 0 To RowCnt - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                '
                '行存在チェック
                uriMeisai = SpdComm.GetCellValue_Boolean(spd1_Main, Row1 + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)
                '出荷区分の取得
                strSyukkaKbn = SpdComm.GetCellValue_String(spd1_Main, Row1 + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
                '倉庫コードの取得
                strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, Row1 + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
                '品名コードの取得
                strHinCd = SpdComm.GetCellValue_String(spd1_Main, Row1 + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                ' Parameters are trimmed before this point, and field 46 values 512, 522 and 590
                ' are excluded whatever the warehouse and item.
                If Not uriMeisai AndAlso
                    strSoukoCd = PI_SoukoCd AndAlso
                    strHinCd = PI_HinCd AndAlso
                    strSyukkaKbn <> "512" AndAlso
                    strSyukkaKbn <> "522" AndAlso
                    strSyukkaKbn <> "590" Then
                    dcmSyukkaSur = dcmSyukkaSur + SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                    dcmSyukkaJur = dcmSyukkaJur + SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)
                End If
            Next
            '
            PO_UriSur = dcmSyukkaSur
            PO_UriJur = dcmSyukkaJur
            '
            GetMeisaiUriSur = 0
        Catch objException As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Builds the grid's share of outstanding order quantity for one warehouse and item, and
    ''' collects the DATA_NO/MEI_SEQ keys from fields 43 and 45 of the records it examines. Records
    ''' flagged in field 0 count only when field 42 is non-zero, and their shipping state is
    ''' recomputed from grid amounts. Unflagged records use the state stored in field 84. The
    ''' caller's list is cleared first, so a Nothing list raises an exception and returns -255.
    ''' </summary>
    Private Function GetMeisaiJyuZanSur(ByVal PI_SoukoCd As String,
                                        ByVal PI_HinCd As String,
                                        ByRef PO_JyuZanSur As Decimal,
                                        ByRef PO_JyuZanJur As Decimal,
                                        ByRef PO_JogaiJyuMeisai As List(Of FK11.gtypFK11JogaiMeisai),
                                        ByRef PO_ErrMsg As String) As Integer

        Dim Row1 As Integer = 0
        Dim RowCnt As Integer = 0
        Dim dcmJyuZanSuu As Decimal = 0
        Dim dcmJyuZanJuu As Decimal = 0
        Dim meiRow As FK11.gtypFK11JogaiMeisai = Nothing

        Try
            '
            '初期処理
            GetMeisaiJyuZanSur = -255
            PO_ErrMsg = ""
            '
            '初期化
            PO_JyuZanSur = 0
            PO_JyuZanJur = 0
            PO_JogaiJyuMeisai.Clear()
            '
            '入力パラメータチェック
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            Dim chkSoukoCd As String = ""
            Dim chkHinCd As String
            Dim intChkNo As Integer
            Dim intHchyDataNo As Integer
            Dim intMeiRowNo As Integer
            Dim dcmHMNSUR As Decimal
            Dim dcmHMNJUR As Decimal
            Dim uriMeisai As Boolean
            Dim intMadoriSur As Integer
            Dim intUriageHasseiKbn As Integer
            Dim intSyukkaKbn As FKDef.genmSyukkaFl
            Dim intSurKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur
            Dim dcmCOPSUR As Decimal
            Dim dcmCOPJUR As Decimal
            Dim dcmJogaiMeisaiSur As Decimal
            Dim dcmJogaiMeisaiJur As Decimal
            '
            '============================================================================
            ' 明細部の検索
            '============================================================================
            '最終行（追加行は除く）の検索
            RowCnt = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                '行追加可の場合
                RowCnt = RowCnt - m_SpdInfo.DanSuu
            End If
            For Row1 = 0 To RowCnt - m_SpdInfo.DanSuu + 1 Step m_SpdInfo.DanSuu
                uriMeisai = SpdComm.GetCellValue_Boolean(spd1_Main, Row1 + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)
                intChkNo = SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(42).Dan, m_SpdInfo.Fld(42).Retu)
                intHchyDataNo = SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(43).Dan, m_SpdInfo.Fld(43).Retu)  'データNo
                intMeiRowNo = SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu)    '明細行番号
                ' Field 84 supplies the stored shipping state; for flagged records it is
                ' overwritten below before it is tested.
                intSyukkaKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(84).Dan, m_SpdInfo.Fld(84).Retu), FKDef.genmSyukkaFl)   '出荷区分
                chkSoukoCd = SpdComm.GetCellValue_String(spd1_Main, Row1 + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)                                 '倉庫コード
                chkHinCd = SpdComm.GetCellValue_String(spd1_Main, Row1 + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)                                   '品名コード
                dcmCOPSUR = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                dcmCOPJUR = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)
                dcmHMNSUR = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(62).Dan, m_SpdInfo.Fld(62).Retu)
                dcmHMNJUR = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(63).Dan, m_SpdInfo.Fld(63).Retu)
                intMadoriSur = SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(57).Dan, m_SpdInfo.Fld(57).Retu)
                dcmJogaiMeisaiSur = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(58).Dan, m_SpdInfo.Fld(58).Retu)
                dcmJogaiMeisaiJur = SpdComm.GetCellValue_Decimal(spd1_Main, Row1 + m_SpdInfo.Fld(59).Dan, m_SpdInfo.Fld(59).Retu)
                intSurKanriKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(69).Dan, m_SpdInfo.Fld(69).Retu), FKDef.genmSurKanriKbn)                                                                       '数量管理区分
                intUriageHasseiKbn = SpdComm.GetCellValue_Integer(spd1_Main, Row1 + m_SpdInfo.Fld(70).Dan, m_SpdInfo.Fld(70).Retu)                         '売上発生区分

                ' Records whose field 45 is zero are neither listed nor counted, even when the
                ' warehouse and item match.
                If chkSoukoCd = PI_SoukoCd AndAlso
                    chkHinCd = PI_HinCd AndAlso
                    intMeiRowNo <> 0 Then
                    If uriMeisai Then
                        ' Flagged records with a zero field 42 are skipped entirely and add
                        ' neither a key nor a quantity.
                        If intChkNo <> 0 Then
                            '初期化
                            meiRow.Initialize()

                            '明細データキー退避
                            meiRow.DATA_NO = intHchyDataNo
                            meiRow.MEI_SEQ = intMeiRowNo
                            'データテーブルへのセット
                            PO_JogaiJyuMeisai.Add(meiRow)

                            '------------------------------------------------------
                            '出荷区分の判定
                            '------------------------------------------------------
                            If intMadoriSur > 0 Then
                                ' With field 57 positive, the excluded amount is compared with the
                                ' ordered amount on the axis chosen by field 69: weight (59
                                ' against 63) for KanriJur, count (58 against 62) otherwise.
                                ' Whichever axis decides, both the count and weight remainders are
                                ' added when the state is not All.
                                If intSurKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
                                    '数量管理区分：重量
                                    If dcmJogaiMeisaiJur >= dcmHMNJUR Then
                                        intSyukkaKbn = FKDef.genmSyukkaFl.All
                                    Else
                                        intSyukkaKbn = FKDef.genmSyukkaFl.Itibu
                                    End If
                                Else
                                    '数量管理区分：数量
                                    If dcmJogaiMeisaiSur >= dcmHMNSUR Then
                                        ' Example under count management: field 62 = 50 and field
                                        ' 58 = 20 give Itibu and add 30. Field 58 of 50 or more
                                        ' gives All and adds nothing, although the key was already
                                        ' listed.
                                        intSyukkaKbn = FKDef.genmSyukkaFl.All
                                    Else
                                        intSyukkaKbn = FKDef.genmSyukkaFl.Itibu
                                    End If
                                End If
                            Else
                                ' A field 57 of zero or less forces Mi, so the full remainder of
                                ' fields 62/63 minus 58/59 is counted.
                                intSyukkaKbn = FKDef.genmSyukkaFl.Mi
                            End If
                            '
                            '対象項目の算出
                            If intSyukkaKbn <> FKDef.genmSyukkaFl.All Then
                                '------------------------------------------------------
                                '取得する数量の計算
                                '------------------------------------------------------
                                '
                                '(1) 数量
                                dcmJyuZanSuu = dcmJyuZanSuu + (dcmHMNSUR - dcmJogaiMeisaiSur)
                                '(2) 重量
                                dcmJyuZanJuu = dcmJyuZanJuu + (dcmHMNJUR - dcmJogaiMeisaiJur)
                            End If
                        End If
                    Else
                        '明細データキー退避
                        meiRow.Initialize()
                        ' Unflagged records are listed whenever warehouse, item and field 45 pass,
                        ' and they also subtract the amounts in fields 25/26 from the ordered
                        ' amount.
                        meiRow.DATA_NO = intHchyDataNo
                        meiRow.MEI_SEQ = intMeiRowNo
                        'データテーブルへのセット
                        PO_JogaiJyuMeisai.Add(meiRow)

                        ' Example: field 62 = 50, field 25 = 10 and field 58 = 15 add 50 - (10 +
                        ' 15) = 25 to the count, while a field 84 state of All adds nothing.
                        If intSyukkaKbn <> FKDef.genmSyukkaFl.All Then
                            '------------------------------------------------------
                            '取得する数量の計算
                            '------------------------------------------------------
                            '
                            '(1) 数量
                            dcmJyuZanSuu = dcmJyuZanSuu + (dcmHMNSUR - (dcmCOPSUR + dcmJogaiMeisaiSur))
                            '(2) 重量
                            dcmJyuZanJuu = dcmJyuZanJuu + (dcmHMNJUR - (dcmCOPJUR + dcmJogaiMeisaiJur))
                        End If
                    End If
                End If
            Next
            '
            PO_JyuZanSur = dcmJyuZanSuu
            PO_JyuZanJur = dcmJyuZanJuu
            '
            GetMeisaiJyuZanSur = 0
        Catch objException As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = objException.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Function
        End Try
    End Function

End Class
