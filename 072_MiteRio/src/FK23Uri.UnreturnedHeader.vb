' Builds a sales slip header from one shipment record by copying customer, site, address, staff
' and memo fields from its order header and customer data, then deriving dates and flags. FK01
' computes the settlement date and monthly closing date from the slip date, which is the
' customer's current closing date. The start date compared against the previous closing date
' decides the continuation flag, and that flag in turn controls the delivery date, delivery time
' and slip flag. The function returns 0 on success; on failure it returns -255 and puts the reason
' in PO_ErrMsg.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Module FK23Uri

    ''' <summary>
    ''' ミヘン用UriHdStructの設定
    ''' </summary>
    ''' <param name="PI_SyukkaData">受注構造体</param>
    ''' <param name="PO_UriHd">売上伝票構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常 0以外=エラー</returns>
    Private Function SetUriHdStruct_MiHen( _
            ByRef PI_SyukkaData As gtypSyukkaData, _
            ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
            ByRef PO_ErrMsg As String) As Integer

        ' The result is set to 0 only after every step finishes, so an early Exit Try or a caught
        ' exception both return -255.
        Dim sRet As Integer = -255

        Try

            PO_ErrMsg = ""

            '// 売上伝票構造体初期化
            PO_UriHd.Initialize()
            ' Initialize clears the header first, so every field not assigned below keeps its
            ' initialized value. The collection code is taken from the first element of the
            ' customer's KAISYU_CD array.
            PO_UriHd.M32_KNG_HSU_FL = PI_SyukkaData.Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = PI_SyukkaData.Toksk.TAX_HSU_FL
            PO_UriHd.M32_SIME_TYPE = PI_SyukkaData.Toksk.SimeYmdChkArgs.SIME_TYPE
            PO_UriHd.M32_KAISYU_CD_TUDO = PI_SyukkaData.Toksk.SimeYmdChkArgs.KAISYU_CD(0)


            '// 会社コード
            PO_UriHd.KAISYA_CD = PI_SyukkaData.KAISYA_CD

            '// 伝票日付
            PO_UriHd.DEN_YMD = PI_SyukkaData.Toksk.KonSimeYmd

            '// 決算期算出
            If FK01.FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                ' If no settlement period covers the slip date, the message names that date in
                ' slash format and Exit Try skips the remaining steps, leaving the result at -255.
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                            Com06.ToYMDFormat(PO_UriHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & "を含む決算期の販売年度情報を登録して下さい。"
                Exit Try
            End If

            '// 月度締年月日を求める
            FK01.FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            '// 請求先コード
            PO_UriHd.SEQSK_CD = PI_SyukkaData.Toksk.SEQSK_CD

            '// 得意先コード
            PO_UriHd.TOKSK_CD = PI_SyukkaData.TOKSK_CD
            '// 得意先名
            PO_UriHd.TOKSK_NM1 = PI_SyukkaData.JyuHd.TOKSK_NM1
            PO_UriHd.TOKSK_NM2 = PI_SyukkaData.JyuHd.TOKSK_NM2

            '// 現場コード
            PO_UriHd.GENBA_CD = PI_SyukkaData.GENBA_CD
            '// 現場名
            PO_UriHd.GENBA_NM1 = PI_SyukkaData.JyuHd.GENBA_NM1
            PO_UriHd.GENBA_NM2 = PI_SyukkaData.JyuHd.GENBA_NM2

            '// 郵便番号
            PO_UriHd.POST_NO = PI_SyukkaData.JyuHd.POST_NO
            '// 住所１
            PO_UriHd.ADR1 = PI_SyukkaData.JyuHd.ADR1
            '// 住所２
            PO_UriHd.ADR2 = PI_SyukkaData.JyuHd.ADR2
            '// 電話番号
            PO_UriHd.TELNO = PI_SyukkaData.JyuHd.TELNO

            '// 御担当
            PO_UriHd.GOTANTOU = PI_SyukkaData.JyuHd.GOTANTOU

            '// 消費税処理区分
            PO_UriHd.TAX_PROC_FL = PI_SyukkaData.JyuHd.TAX_PROC_FL

            '// 現金掛売区分
            PO_UriHd.GENKAKE_FL = PI_SyukkaData.JyuHd.GENKAKE_FL
            If PO_UriHd.TAX_PROC_FL = 0 AndAlso _
               PO_UriHd.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then
                '// 消費税処理なしは現金売上にしない
                PO_UriHd.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            End If

            '// JデータNO.
            PO_UriHd.JDATA_NO = PI_SyukkaData.JDATA_NO

            '// 受注NO.
            PO_UriHd.JYU_NO = PI_SyukkaData.JYU_NO

            '// 開始日付
            PO_UriHd.START_YMD = PI_SyukkaData.START_YMD

            PO_UriHd.HENK_YMD = "" '//変更日付
            ' Monthly-only rentals compare against PreSimeYmd, while all other product kinds
            ' compare against PreSimeYmd_with_ChuHonKet. The dates are compared as strings. If the
            ' converted previous closing date sorts before START_YMD, KEIZOKU_FL is 0; otherwise
            ' it is 1.
            Select Case PI_SyukkaData.HIN_SYU_BNR
                Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                    '//月極
                    If Com06_99toDD(PI_SyukkaData.Toksk.PreSimeYmd) < PI_SyukkaData.START_YMD Then
                        PO_UriHd.KEIZOKU_FL = 0
                    Else
                        PO_UriHd.KEIZOKU_FL = 1
                    End If
                Case Else
                    If Com06_99toDD(PI_SyukkaData.Toksk.PreSimeYmd_with_ChuHonKet) < PI_SyukkaData.START_YMD Then
                        PO_UriHd.KEIZOKU_FL = 0
                    Else
                        PO_UriHd.KEIZOKU_FL = 1
                    End If
            End Select
            ' The initial continuation flag is always 1, whatever KEIZOKU_FL resolved to above.
            PO_UriHd.KEIZOKU_INIT_FL = 1          '//継続初期区分

            '//継続FL=0の場合
            If PO_UriHd.KEIZOKU_FL = 0 Then
                ' Only a slip with KEIZOKU_FL 0 carries the order's delivery date and time; a
                ' continuing slip gets empty strings.
                PO_UriHd.HAIT_YMD = PI_SyukkaData.HAIT_YMD
                PO_UriHd.HAIT_TIME = PI_SyukkaData.JyuHd.HAIT_TIME
            Else
                PO_UriHd.HAIT_YMD = ""
                PO_UriHd.HAIT_TIME = ""
            End If

            '// 得意先担当者名
            PO_UriHd.TOKSK_TNO = PI_SyukkaData.JyuHd.TOKSK_TNO

            '// 担当者コード
            PO_UriHd.TAN_CD = PI_SyukkaData.JyuHd.TAN_CD

            '// 部課コード
            PO_UriHd.BUKA_CD = PI_SyukkaData.JyuHd.BUKA_CD

            '// 事業コード
            PO_UriHd.JIGYOU_CD = PI_SyukkaData.JyuHd.JIGYOU_CD
            '// 件名
            PO_UriHd.KENMEI = PI_SyukkaData.JyuHd.KENMEI

            If PI_SyukkaData.JyuHd.SIME_YMD_FL = FKDef.genmSimeYmdFl.Sitei AndAlso _
               Com06_DDto99(PI_SyukkaData.Toksk.KonSimeYmd) < PI_SyukkaData.JyuHd.SIME_YMD_FIRST Then
                '//[Sime_Ymd_Fl = 指定] and [変更日 < 指定日] の場合、指定日を〆年月日にする
                PO_UriHd.SIME_YMD = PI_SyukkaData.JyuHd.SIME_YMD_FIRST
            Else
                '//それ以外の場合、変更日を〆年月日にする
                PO_UriHd.SIME_YMD = Com06_DDto99(PI_SyukkaData.Toksk.KonSimeYmd)
            End If

            '// 締年月日 初期登録締年月日とみなす
            PO_UriHd.SIME_YMD_INIT = Com06_DDto99(PI_SyukkaData.Toksk.KonSimeYmd)

            '// 計上ＦＬ
            PO_UriHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi

            '// 摘要コード
            PO_UriHd.TEKI_CD = PI_SyukkaData.JyuHd.TEKI_CD
            '// 摘要名
            PO_UriHd.TEKI_NM = PI_SyukkaData.JyuHd.TEKI_NM
            '// メモ
            PO_UriHd.MEMO = PI_SyukkaData.JyuHd.MEMO

            '// チェックフラグ
            PO_UriHd.CHECK_FL = 0

            '// 伝票ＦＬ
            If PO_UriHd.KEIZOKU_FL = 0 Then
                ' DEN_FL mirrors KEIZOKU_FL, 0 for 0 and 1 for 1.
                PO_UriHd.DEN_FL = 0
            Else
                PO_UriHd.DEN_FL = 1
            End If

            '// 得意先毎決算区分(計上時更新)
            If PI_SyukkaData.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeOnly AndAlso _
                PI_SyukkaData.Toksk.SimeYmdChkArgs.SIME_TYPE = 0 AndAlso _
                PO_UriHd.SIME_YMD.Substring(6, 2) <> PI_SyukkaData.Toksk.SimeYmdChkArgs.SIME_YMD(1) AndAlso _
                (PO_UriHd.SIME_YMD.Substring(4, 4) = PI_SyukkaData.Toksk.SimeYmdChkArgs.KET_MD(0) Or PO_UriHd.SIME_YMD.Substring(4, 4) = PI_SyukkaData.Toksk.SimeYmdChkArgs.KET_MD(1)) Then
                '// 月極月契約更新月 (0=通常 1=契約更新月 計上時に更新する)
                PO_UriHd.TOKSK_KESSAN_FL = 1
            End If

            '// 転送ＦＬ
            PO_UriHd.TENSO_FL = FKDef.genmTensoFl.Mi

            '// 請求ＦＬ
            PO_UriHd.SEIQ_FL = 0

            '// 入力者
            PO_UriHd.INPMAN = gstrInpMan

            '// 集計データ更新用追加項目
            PO_UriHd.JyuStartYmd = PI_SyukkaData.START_YMD
            ' These copy the raw shipment dates even when HAIT_YMD on the header was blanked for a
            ' continuing slip, so the totals update still sees the original delivery date.
            PO_UriHd.JyuHaitYmd = PI_SyukkaData.HAIT_YMD
            PO_UriHd.CNTER_Jyu = PI_SyukkaData.JyuHd.CNTER

            '// 集計データ更新用追加項目
            PO_UriHd.M32_CNTER = -1
            ' The two rounding flags are assigned again here with the same customer values used
            ' right after Initialize.
            PO_UriHd.M32_TAN_CD = PI_SyukkaData.Toksk.EIG_TNT_CD
            PO_UriHd.M32_KNG_HSU_FL = PI_SyukkaData.Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = PI_SyukkaData.Toksk.TAX_HSU_FL

            '// 追加修正指示
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            ' Reaching this line means the header is fully filled and marked for insertion through
            ' KousinSiji.Add.
            sRet = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this function, so the message holds the exception
            ' text, the declaring type and the method name, and the result stays -255.
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                            .GetMethod.ReflectedType.ToString & vbCrLf & _
                            .GetMethod.Name
            End With
        End Try

        Return sRet
    End Function


End Module
