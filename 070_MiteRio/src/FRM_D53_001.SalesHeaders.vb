' Turns the form's state and source records into structures ready for saving. Three methods each
' fill a sales header (CLS_D11_Uri.gtypUriHd) passed ByRef: one from a Henk record as a KEIZOKU_FL
' 1 entry, one from a Kensyu header, and one from a SeibiUri header. Two more fill the form's
' m_SeibiUriNew header and detail lines from m_KensyuNew. All of them read shared state: the
' customer record g_Toksk, the site record g_GenbaRec, m_KensyuNew, FK01 globals and, for the
' sales headers, the customer and site text boxes. Each returns 0 on success or -255 with
' PO_ErrMsg filled, and marks the intended action in KousinSiji instead of saving anything itself;
' a failure part-way can leave the output structure partly filled.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports VBReport8.Document
Imports JFCommonLib

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '========================================================================================
    '処理モード

    '========================================================================================
    'データクラス

    '========================================================================================
    Private Function SetUriHdStruct_Henk_Aka(ByVal PI_HenkYmd As String, ByVal PI_HenkData As CLS_D13_Henk.gtypHenkyak, _
                                                 ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                                 ByRef PO_ErrMsg As String) As Integer

        ' Builds a KEIZOKU_FL 1 sales header for a Henk record dated PI_HenkYmd. The closing date
        ' comes from CalcKonSimeYmd, and the site, address and order data come from the record's
        ' D08_Syukka. For per-transaction customers (SIME_TYPE Tudo) it returns 0 at once without
        ' touching PO_UriHd, so the caller sees success with the structure unchanged.
        Const THIS_METHOD_NAME As String = "SetUriHdStruct_Henk_Aka"
        ' -255 is the failure result. Only the final assignment after every step succeeds, or the
        ' Tudo early return, replaces it with 0, so each Exit Try and the Catch leave -255.
        SetUriHdStruct_Henk_Aka = -255

        Try
            ' Cleared at entry so a message left in the caller's variable by an earlier call is
            ' not passed back.
            PO_ErrMsg = ""

            Dim strKikanFrom As String = ""

            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then

                Return 0

            End If

            ' strKikanFrom receives the value that later becomes SIME_YMD; on failure,
            ' CalcKonSimeYmd's own message in PO_ErrMsg is returned unchanged.
            If Me.CalcKonSimeYmd(PI_HenkYmd, strKikanFrom, PO_ErrMsg) <> 0 Then
            '今回請求締日算出関数
                Exit Try

            End If

            Dim strPreSimeYmd As String = ""
            ' Calc_PreSimeYmd runs on that date with the customer's SIME_YMD1, CHUKET_MD and
            ' HONKET_MD. If it fails, its message is kept below a leading line so the user can see
            ' which step failed.
            If (FK23Uri.Calc_PreSimeYmd(strKikanFrom, g_Toksk.SIME_YMD1, g_Toksk.CHUKET_MD, g_Toksk.HONKET_MD, _
                                        True, strPreSimeYmd, PO_ErrMsg)) <> 0 Then
                PO_ErrMsg = "前回請求締日の算出に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                Exit Try
            End If

            '変換先データに値をセット
            PO_UriHd.Initialize()

            '売上ヘッダー取得項目（マスタ関連条件値）
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL
            PO_UriHd.M32_SIME_TYPE = g_Toksk.SIME_TYPE
            PO_UriHd.M32_KAISYU_CD_TUDO = g_Toksk.KAISYU_CD_TUDO

            ' Company code is taken from the form's m_KensyuNew, not from the Henk record.
            PO_UriHd.KAISYA_CD = m_KensyuNew.KAISYA_CD

            PO_UriHd.DEN_YMD = PI_HenkYmd
            ' SETL_YMD is derived from DEN_YMD. A nonzero result stops the method, and the message
            ' asks the user to register the sales year data for the period that contains DEN_YMD,
            ' shown in slash form.
            If FK01.FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                            Com06.ToYMDFormat(PO_UriHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            "を含む決算期の販売年度情報を登録して下さい。"

                Exit Try

            End If
            '売上伝票の月末締年月日
            FK01.FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            ' Customer code and names come from the form's text boxes. The site names, address,
            ' contact and the tax and cash flags below come from the shipment record's order
            ' header (D08_Syukka.JyuHd).
            PO_UriHd.SEQSK_CD = g_Toksk.SEQSK_CD
            PO_UriHd.TOKSK_CD = Me.txtTokskCd.Text
            PO_UriHd.TOKSK_NM1 = Me.txtTokskNm1.Text
            PO_UriHd.TOKSK_NM2 = Me.txtTokskNm2.Text
            PO_UriHd.GENBA_CD = Me.txtGenbaCd.Text
            PO_UriHd.GENBA_NM1 = PI_HenkData.D08_Syukka.JyuHd.GENBA_NM1
            PO_UriHd.GENBA_NM2 = PI_HenkData.D08_Syukka.JyuHd.GENBA_NM2
            PO_UriHd.POST_NO = PI_HenkData.D08_Syukka.JyuHd.POST_NO
            PO_UriHd.ADR1 = PI_HenkData.D08_Syukka.JyuHd.ADR1
            PO_UriHd.ADR2 = PI_HenkData.D08_Syukka.JyuHd.ADR2
            PO_UriHd.TELNO = PI_HenkData.D08_Syukka.JyuHd.TELNO
            PO_UriHd.GOTANTOU = PI_HenkData.D08_Syukka.JyuHd.GOTANTOU
            PO_UriHd.TAX_PROC_FL = PI_HenkData.D08_Syukka.JyuHd.TAX_PROC_FL
            PO_UriHd.GENKAKE_FL = PI_HenkData.D08_Syukka.JyuHd.GENKAKE_FL

            ' Order numbers tie this header to the source order, while KENSYU_DATA_NO stays 0.
            PO_UriHd.JDATA_NO = PI_HenkData.D08_Syukka.JDATA_NO
            PO_UriHd.JYU_NO = PI_HenkData.D08_Syukka.JYU_NO

            PO_UriHd.KENSYU_DATA_NO = 0
            PO_UriHd.START_YMD = PI_HenkData.D08_Syukka.START_YMD

            ' Henk date, staff, department and business codes are read from m_KensyuNew, so it
            ' must already hold the edited values.
            PO_UriHd.HENK_YMD = Me.m_KensyuNew.HENK_YMD
            PO_UriHd.TAN_CD = Me.m_KensyuNew.TAN_CD
            PO_UriHd.BUKA_CD = Me.m_KensyuNew.BUKA_CD
            PO_UriHd.JIGYOU_CD = Me.m_KensyuNew.JIGYOU_CD
            PO_UriHd.KENMEI = PI_HenkData.D08_Syukka.JyuHd.KENMEI
            PO_UriHd.HAIT_YMD = "" '回収残のレコードとして登録するため白
            PO_UriHd.HAIT_TIME = ""
            PO_UriHd.TOKSK_TNO = PI_HenkData.D08_Syukka.JyuHd.TOKSK_TNO
            ' Because KEIZOKU_FL is fixed at 1, the DEN_FL check below always yields 1 in this
            ' method.
            PO_UriHd.KEIZOKU_FL = 1 '赤
            PO_UriHd.KEIZOKU_INIT_FL = 0
            ' SIME_YMD and SIME_YMD_INIT both get the Com06_DDto99 form of the closing date. The
            ' Substring checks below need at least eight characters; a shorter value raises an
            ' exception once the first two conditions hold, and the Catch turns that into -255.
            PO_UriHd.SIME_YMD = Com06.Com06_DDto99(strKikanFrom)
            PO_UriHd.SIME_YMD_INIT = Com06.Com06_DDto99(strKikanFrom)
            PO_UriHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi
            PO_UriHd.TEKI_CD = ""
            PO_UriHd.TEKI_NM = ""
            PO_UriHd.MEMO = ""
            PO_UriHd.CHECK_FL = 0
            If PO_UriHd.KEIZOKU_FL = 0 Then
                PO_UriHd.DEN_FL = 0
            Else
                PO_UriHd.DEN_FL = 1
            End If

            ' Mikessan is set only for Rent_TukigimeOnly items of a monthly-closing customer whose
            ' closing month-day equals HONKET_MD or CHUKET_MD but whose day differs from
            ' SIME_YMD1. For example, SIME_YMD 20240331 gives day 31 and month-day 0331: with
            ' SIME_YMD1 20 and HONKET_MD 0331 the flag is set, while SIME_YMD1 31 keeps
            ' Initialize's value.
            If PI_HenkData.D08_Syukka.M62_HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeOnly _
                            AndAlso g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tuki _
                            AndAlso PO_UriHd.SIME_YMD.Substring(6, 2) <> g_Toksk.SIME_YMD1 _
                            AndAlso (PO_UriHd.SIME_YMD.Substring(4, 4) = g_Toksk.HONKET_MD _
                            Or PO_UriHd.SIME_YMD.Substring(4, 4) = g_Toksk.CHUKET_MD) Then
                '締日前の月末締時の月末以外は正規の締日が先々で確定する
                PO_UriHd.TOKSK_KESSAN_FL = FKDef.genmTokskKessan.Mikessan
            End If

            PO_UriHd.TENSO_FL = FKDef.genmTensoFl.Mi
            PO_UriHd.SEIQ_FL = 0
            PO_UriHd.INPMAN = FK01.gstrInpMan

            ' The order's start date, HAIT date and CNTER are carried as Jyu fields, alongside the
            ' header's own dates.
            PO_UriHd.JyuStartYmd = PI_HenkData.D08_Syukka.START_YMD
            PO_UriHd.JyuHaitYmd = PI_HenkData.D08_Syukka.HAIT_YMD
            PO_UriHd.CNTER_Jyu = PI_HenkData.D08_Syukka.JyuHd.CNTER

            ''マスタ関連条件指定（売上ヘッダー）
            PO_UriHd.M32_CNTER = -1
            PO_UriHd.M32_TAN_CD = g_Toksk.EIG_TNT_CD
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL

            ' Add marks the header as a new record, whatever the source record's state.
            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            SetUriHdStruct_Henk_Aka = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the declaring
            ' class and method name after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & _
                                vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & _
                                vbCrLf & sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Builds a KEIZOKU_FL 0 sales header dated on the Kensyu header's HENK_YMD, with no order
    ''' link: JDATA_NO, JYU_NO, KENSYU_DATA_NO and START_YMD are blanked. Contact, post code and
    ''' addresses come from the site record when a site code is loaded, and from the customer
    ''' otherwise.
    ''' </summary>
    Private Function SetUriHdStruct_UnchinHanbai(ByVal PI_KensyuData As CLS_D53_Kensyu.gtypKensyuHd, _
                                                 ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                                 ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "SetUriHdStruct_UnchinHanbai"
        ' Same result convention as SetUriHdStruct_Henk_Aka: -255 stays unless every step below
        ' succeeds.
        SetUriHdStruct_UnchinHanbai = -255

        Try
            PO_ErrMsg = ""

            '変換先データに値をセット
            PO_UriHd.Initialize()

            '売上ヘッダー取得項目（マスタ関連条件値）
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL
            PO_UriHd.M32_SIME_TYPE = g_Toksk.SIME_TYPE
            PO_UriHd.M32_KAISYU_CD_TUDO = g_Toksk.KAISYU_CD_TUDO

            PO_UriHd.KAISYA_CD = PI_KensyuData.KAISYA_CD

            PO_UriHd.DEN_YMD = PI_KensyuData.HENK_YMD
            If FK01.FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                            Com06.ToYMDFormat(PO_UriHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            "を含む決算期の販売年度情報を登録して下さい。"

                Exit Try

            End If
            '売上伝票の月末締年月日
            FK01.FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            PO_UriHd.SEQSK_CD = g_Toksk.SEQSK_CD
            PO_UriHd.TOKSK_CD = Me.txtTokskCd.Text
            PO_UriHd.TOKSK_NM1 = Me.txtTokskNm1.Text
            PO_UriHd.TOKSK_NM2 = Me.txtTokskNm2.Text
            PO_UriHd.GENBA_CD = Me.txtGenbaCd.Text
            PO_UriHd.GENBA_NM1 = Me.txtGenbaNm1.Text
            PO_UriHd.GENBA_NM2 = Me.txtGenbaNm2.Text
            ' A blank g_GenbaRec.GENBA_CD means no site is loaded, so the customer's contact is
            ' used. The same test picks POST_NO, ADR1 and ADR2 below.
            If g_GenbaRec.GENBA_CD <> "" Then
                PO_UriHd.GOTANTOU = g_GenbaRec.GOTANTOU
            Else
                PO_UriHd.GOTANTOU = g_Toksk.GOTANTOU
            End If
            PO_UriHd.TAX_PROC_FL = g_Toksk.TAX_PROC_FL
            PO_UriHd.GENKAKE_FL = g_Toksk.GENKAKE_FL

            PO_UriHd.JDATA_NO = 0
            PO_UriHd.JYU_NO = ""
            PO_UriHd.KENSYU_DATA_NO = 0
            PO_UriHd.START_YMD = ""

            PO_UriHd.HENK_YMD = ""
            PO_UriHd.KEIZOKU_FL = 0 '白
            PO_UriHd.KEIZOKU_INIT_FL = 0
            ' HAIT_YMD reads m_KensyuNew rather than PI_KensyuData, so it equals DEN_YMD only when
            ' both hold the same HENK_YMD.
            PO_UriHd.HAIT_YMD = m_KensyuNew.HENK_YMD
            PO_UriHd.HAIT_TIME = ""
            PO_UriHd.TOKSK_TNO = ""

            PO_UriHd.TAN_CD = Me.m_KensyuNew.TAN_CD
            PO_UriHd.BUKA_CD = Me.m_KensyuNew.BUKA_CD
            PO_UriHd.JIGYOU_CD = Me.m_KensyuNew.JIGYOU_CD
            PO_UriHd.KENMEI = ""

            If g_GenbaRec.GENBA_CD <> "" Then
                PO_UriHd.POST_NO = g_GenbaRec.POST_NO
            Else
                PO_UriHd.POST_NO = g_Toksk.POST_NO
            End If

            If g_GenbaRec.GENBA_CD <> "" Then
                PO_UriHd.ADR1 = g_GenbaRec.ADR1
            Else
                PO_UriHd.ADR1 = g_Toksk.ADR1
            End If

            If g_GenbaRec.GENBA_CD <> "" Then
                PO_UriHd.ADR2 = g_GenbaRec.ADR2
            Else
                PO_UriHd.ADR2 = g_Toksk.ADR2
            End If

            ' Telephone falls back on its own emptiness instead of the site code: a loaded site
            ' with a blank TELNO still gets the customer's number.
            If g_GenbaRec.TELNO <> "" Then
                PO_UriHd.TELNO = g_GenbaRec.TELNO
            Else
                PO_UriHd.TELNO = g_Toksk.TELNO
            End If

            ' For per-transaction billing the closing date is derived from the slip date itself.
            ' Otherwise the closing date from CalcKonSimeYmd is stored as is, without the
            ' Com06_DDto99 step used for the credit header.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                PO_UriHd.SIME_YMD = Com06.Com06_DDto99(PO_UriHd.DEN_YMD)
            Else
                Dim strSimeKikan As String = ""
                ' A failure here returns -255 with CalcKonSimeYmd's message and leaves PO_UriHd
                ' partly filled.
                If Me.CalcKonSimeYmd(PO_UriHd.DEN_YMD, strSimeKikan, PO_ErrMsg) <> 0 Then
                    '今回請求締日算出関数
                    Exit Try
                End If
                PO_UriHd.SIME_YMD = strSimeKikan
            End If

            ' The initial closing date starts equal to SIME_YMD, whichever branch produced it.
            PO_UriHd.SIME_YMD_INIT = PO_UriHd.SIME_YMD
            PO_UriHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi
            PO_UriHd.TEKI_CD = ""
            PO_UriHd.TEKI_NM = ""
            PO_UriHd.MEMO = ""
            PO_UriHd.CHECK_FL = 0
            ' DEN_FL is set to 0 directly, consistent with KEIZOKU_FL 0 above.
            PO_UriHd.DEN_FL = 0
            PO_UriHd.TENSO_FL = FKDef.genmTensoFl.Mi
            PO_UriHd.SEIQ_FL = 0
            PO_UriHd.INPMAN = FK01.gstrInpMan
            PO_UriHd.JyuStartYmd = ""
            PO_UriHd.CNTER_Jyu = 0

            ''マスタ関連条件指定（売上ヘッダー）
            PO_UriHd.M32_CNTER = -1
            PO_UriHd.M32_TAN_CD = g_Toksk.EIG_TNT_CD
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL

            ' AutoMake_KaisyuYoteiData is ReMake only for Tudo customers and None for every other
            ' closing type.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
            Else
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
            End If

            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            SetUriHdStruct_UnchinHanbai = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & _
                                vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & _
                                vbCrLf & sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Fills the form's m_SeibiUriNew header from m_KensyuNew, the customer record and the staff
    ''' and business labels, and uses m_Mode to choose whether the record is added, updated or
    ''' deleted. Detail lines are built separately by SetSeibiUriBdStruct.
    ''' </summary>
    Private Function SetSeibiUriHdStruct(ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "SetSeibiUriHdStruct"
        SetSeibiUriHdStruct = -255

        Try

            PO_ErrMsg = ""

            With Me.m_SeibiUriNew
                .Initialize()

                ' Company code comes from the FK01 global, and URI_YMD comes from m_KensyuNew's
                ' KENSYU_YMD.
                .KAISYA_CD = FK01.gstrKaiCd
                .SEIBIURI_DATA_NO = 0
                .URI_YMD = Me.m_KensyuNew.KENSYU_YMD
                .TAN_CD = Me.m_KensyuNew.TAN_CD
                .BUKA_CD = Me.m_KensyuNew.BUKA_CD
                .JIGYOU_CD = Me.m_KensyuNew.JIGYOU_CD
                .MEMO = ""

                .INPMAN = FK01.gstrInpMan

                .D53_TOKSK_CD = Me.m_KensyuNew.TOKSK_CD
                .D53_TOKSK_NM1 = Me.m_KensyuNew.TOKSK_NM1
                .D53_TOKSK_NM2 = Me.m_KensyuNew.TOKSK_NM2

                .D53_GENBA_CD = Me.m_KensyuNew.GENBA_CD

                ' The customer's staff code and RM are trimmed of surrounding spaces before being
                ' stored.
                .M32_TAN_CD = g_Toksk.EIG_TNT_CD.Trim
                .M32_CNTER = g_Toksk.CNTER
                .TOKSK_RM = g_Toksk.RM.Trim
                .TAN_RM = Me.lblTanRm.Text
                .JIGYOU_RM = Me.lblJigyouRm.Text
                .D53_CNTER = -1
                .CNTER = 0

                ' Add_2 stores KENSYU_DATA_NO 0 with Add, and Edit_2 keeps the current number with
                ' Upd. Any other mode value, not only a delete mode, produces Del with the current
                ' number.
                Select Case m_Mode
                    Case MyMode.Add_2
                        .KENSYU_DATA_NO = 0
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Add
                    Case MyMode.Edit_2
                        .KENSYU_DATA_NO = Me.m_KensyuNew.KENSYU_DATA_NO
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Upd
                    Case Else
                        .KENSYU_DATA_NO = Me.m_KensyuNew.KENSYU_DATA_NO
                        .KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Del
                End Select

            End With

            SetSeibiUriHdStruct = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & _
                                vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & _
                                vbCrLf & sf.GetMethod.Name

        End Try


    End Function
    ''' <summary>
    ''' Rebuilds m_SeibiUriNew.Bd from m_KensyuNew.Bd. It keeps only rows with a nonzero MESSON_SUR
    ''' or ZENSON_SUR or at least one Bd_Seibi line, and numbers the kept rows and their lines from
    ''' 1. Every kept row is marked Add, and 0 is returned even when no row qualifies, leaving Bd
    ''' empty.
    ''' </summary>
    Private Function SetSeibiUriBdStruct(ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "SetSeibiUriBdStruct"
        SetSeibiUriBdStruct = -255

        Dim intRirekiNo As Integer
        Dim intLineNo As Integer

        intRirekiNo = 0

        Try

            PO_ErrMsg = ""

            ' Cleared first so a repeated call rebuilds the list instead of appending duplicates.
            Me.m_SeibiUriNew.Bd.Clear()

            With Me.m_KensyuNew

                For ii As Integer = 0 To .Bd.Count - 1

                    ' Rows where all three tests fail are skipped and use up no sequence number.
                    If .Bd(ii).MESSON_SUR <> 0 OrElse .Bd(ii).ZENSON_SUR <> 0 OrElse .Bd(ii).Bd_Seibi.Count >= 1 Then
                        '初期化
                        Dim udtNewBd As CLS_D57_SeibiUri.gtypSeibiUriBd = Nothing
                        udtNewBd.Initialize()

                        ' SEIBIURI_MEI_SEQ counts kept rows only, while KENSYU_MEI_SEQ keeps the
                        ' source row's number. If rows 0 and 2 qualify and row 1 does not, they
                        ' become 1 and 2, still pointing back to the KENSYU_MEI_SEQ of rows 0 and
                        ' 2.
                        intRirekiNo += 1
                        udtNewBd.SEIBIURI_DATA_NO = 0
                        udtNewBd.SEIBIURI_MEI_SEQ = intRirekiNo
                        udtNewBd.KENSYU_DATA_NO = .KENSYU_DATA_NO
                        udtNewBd.KENSYU_MEI_SEQ = .Bd(ii).KENSYU_MEI_SEQ

                        ' The MESSON and ZENSON blocks both take HIN_CD from the same source row.
                        ' Each sets its SyoriSumi and Seq flags only when its own quantity is
                        ' nonzero.
                        If .Bd(ii).MESSON_SUR <> 0 Then

                            udtNewBd.MESSON_HIN_CD = .Bd(ii).HIN_CD
                            udtNewBd.MESSON_HIN_NM = .Bd(ii).MESSON_HIN_NM
                            udtNewBd.MESSON_SUR = .Bd(ii).MESSON_SUR
                            udtNewBd.MESSON_TANKA = .Bd(ii).MESSON_TANKA
                            udtNewBd.MESSON_GENTANKA = .Bd(ii).MESSON_GENTANKA
                            udtNewBd.MESSON_BIKOU = .Bd(ii).MESSON_BIKOU
                            udtNewBd.MESSON_SIRSK_CD = .Bd(ii).MESSON_SIRSK_CD
                            udtNewBd.SyoriSumi_Messon = True
                            udtNewBd.Seq_Messon = True
                        End If

                        If .Bd(ii).ZENSON_SUR <> 0 Then

                            udtNewBd.ZENSON_HIN_CD = .Bd(ii).HIN_CD
                            udtNewBd.ZENSON_HIN_NM = .Bd(ii).ZENSON_HIN_NM
                            udtNewBd.ZENSON_SUR = .Bd(ii).ZENSON_SUR
                            udtNewBd.ZENSON_TANKA = .Bd(ii).ZENSON_TANKA
                            udtNewBd.ZENSON_GENTANKA = .Bd(ii).ZENSON_GENTANKA
                            udtNewBd.ZENSON_BIKOU = .Bd(ii).ZENSON_BIKOU
                            udtNewBd.ZENSON_SIRSK_CD = .Bd(ii).ZENSON_SIRSK_CD
                            udtNewBd.SyoriSumi_Zenson = True
                            udtNewBd.Seq_Zenson = True
                        End If

                        If .Bd(ii).Bd_Seibi.Count >= 1 Then

                            intLineNo = 0
                            For jj As Integer = 0 To .Bd(ii).Bd_Seibi.Count - 1

                                Dim udtNewBdSeibi As CLS_D57_SeibiUri.gtypSeibiUriBd_Seibi = Nothing

                                intLineNo += 1
                                udtNewBdSeibi.Initialize()
                                udtNewBdSeibi.SEIBIURI_DATA_NO = 0
                                udtNewBdSeibi.SEIBIURI_MEI_SEQ = udtNewBd.SEIBIURI_MEI_SEQ
                                udtNewBdSeibi.SEIBIURI_LINE_NO = intLineNo
                                udtNewBdSeibi.HIN_NM = .Bd(ii).Bd_Seibi(jj).HIN_NM
                                udtNewBdSeibi.SUR = .Bd(ii).Bd_Seibi(jj).SUR
                                udtNewBdSeibi.TANKA = .Bd(ii).Bd_Seibi(jj).TANKA
                                udtNewBdSeibi.GENTANKA = .Bd(ii).Bd_Seibi(jj).GENTANKA
                                udtNewBdSeibi.BIKOU = .Bd(ii).Bd_Seibi(jj).BIKOU
                                udtNewBdSeibi.SIRSK_CD = .Bd(ii).Bd_Seibi(jj).SIRSK_CD
                                udtNewBd.Bd_Seibi.Add(udtNewBdSeibi)
                            Next

                            udtNewBd.SyoriSumi_Seibi = True
                        End If

                        udtNewBd.KousinSiji = CLS_D57_SeibiUri.enmKouSiji.Add
                        Me.m_SeibiUriNew.Bd.Add(udtNewBd)
                    End If
                Next

                ' Success is recorded only after the loop, so an exception while copying returns
                ' -255 with the list partly rebuilt.
                SetSeibiUriBdStruct = 0

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & _
                                vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & _
                                vbCrLf & sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' Builds a KEIZOKU_FL 0 sales header from a SeibiUri header. DEN_YMD and HAIT_YMD are both its
    ''' URI_YMD, staff codes and KENSYU_DATA_NO come from it, and GOTANTOU is left blank. Unlike
    ''' SetUriHdStruct_UnchinHanbai, post code, addresses and telephone are taken from g_GenbaRec
    ''' with no fallback to the customer.
    ''' </summary>
    Private Function SetUriHdStruct_MessonSeibi(ByVal PI_DataHd As CLS_D57_SeibiUri.gtypSeibiUriHd, _
                                                ByRef PO_UriHd As CLS_D11_Uri.gtypUriHd, _
                                                ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "SetUriHdStruct_MessonSeibi"
        SetUriHdStruct_MessonSeibi = -255

        Try
            PO_ErrMsg = ""

            '変換先データに値をセット
            PO_UriHd.Initialize()

            '売上ヘッダー取得項目（マスタ関連条件値）
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL
            PO_UriHd.M32_SIME_TYPE = g_Toksk.SIME_TYPE
            PO_UriHd.M32_KAISYU_CD_TUDO = g_Toksk.KAISYU_CD_TUDO

            PO_UriHd.KAISYA_CD = PI_DataHd.KAISYA_CD

            PO_UriHd.DEN_YMD = PI_DataHd.URI_YMD
            If FK01.FK01_CalcKessanYmd(PO_UriHd.DEN_YMD, PO_UriHd.SETL_YMD) <> 0 Then
                PO_ErrMsg = "売上伝票の決算年月日を設定できませんでした。" & vbCrLf & _
                            Com06.ToYMDFormat(PO_UriHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                            "を含む決算期の販売年度情報を登録して下さい。"

                Exit Try

            End If
            '売上伝票の月末締年月日
            FK01.FK01_CalcMonSimYmd(PO_UriHd.DEN_YMD, PO_UriHd.MON_SIMYMD)

            PO_UriHd.SEQSK_CD = g_Toksk.SEQSK_CD
            PO_UriHd.TOKSK_CD = Me.txtTokskCd.Text
            PO_UriHd.TOKSK_NM1 = Me.txtTokskNm1.Text
            PO_UriHd.TOKSK_NM2 = Me.txtTokskNm2.Text
            PO_UriHd.GENBA_CD = Me.txtGenbaCd.Text
            PO_UriHd.GENBA_NM1 = Me.txtGenbaNm1.Text
            PO_UriHd.GENBA_NM2 = Me.txtGenbaNm2.Text
            PO_UriHd.GOTANTOU = ""
            PO_UriHd.TAX_PROC_FL = g_Toksk.TAX_PROC_FL
            PO_UriHd.GENKAKE_FL = g_Toksk.GENKAKE_FL

            PO_UriHd.JDATA_NO = 0
            PO_UriHd.JYU_NO = ""
            ' KENSYU_DATA_NO links back to the source, while SEIBIURI_DATA_NO stays 0.
            PO_UriHd.KENSYU_DATA_NO = PI_DataHd.KENSYU_DATA_NO
            PO_UriHd.SEIBIURI_DATA_NO = 0
            PO_UriHd.START_YMD = ""

            PO_UriHd.HENK_YMD = ""
            PO_UriHd.KEIZOKU_FL = 0 '白
            PO_UriHd.KEIZOKU_INIT_FL = 0
            PO_UriHd.HAIT_YMD = PI_DataHd.URI_YMD
            PO_UriHd.HAIT_TIME = ""
            PO_UriHd.TOKSK_TNO = ""

            PO_UriHd.TAN_CD = PI_DataHd.TAN_CD
            PO_UriHd.BUKA_CD = PI_DataHd.BUKA_CD
            PO_UriHd.JIGYOU_CD = PI_DataHd.JIGYOU_CD
            PO_UriHd.KENMEI = ""

            PO_UriHd.POST_NO = g_GenbaRec.POST_NO
            PO_UriHd.ADR1 = g_GenbaRec.ADR1
            PO_UriHd.ADR2 = g_GenbaRec.ADR2
            PO_UriHd.TELNO = g_GenbaRec.TELNO

            ' The closing date follows the same rule as SetUriHdStruct_UnchinHanbai, applied to
            ' URI_YMD instead of the Kensyu HENK_YMD.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                PO_UriHd.SIME_YMD = Com06.Com06_DDto99(PI_DataHd.URI_YMD)
            Else
                Dim strSimeKikan As String = ""
                If Me.CalcKonSimeYmd(PI_DataHd.URI_YMD, strSimeKikan, PO_ErrMsg) <> 0 Then
                    '今回請求締日算出関数
                    Exit Try
                End If
                PO_UriHd.SIME_YMD = strSimeKikan
            End If

            PO_UriHd.SIME_YMD_INIT = PO_UriHd.SIME_YMD
            PO_UriHd.KEIJO_FL = FKDef.genmKeijoFl.Sumi
            PO_UriHd.TEKI_CD = ""
            PO_UriHd.TEKI_NM = ""
            PO_UriHd.MEMO = ""
            PO_UriHd.CHECK_FL = 0

            ' With KEIZOKU_FL set to 0 above, DEN_FL always ends up 0 here.
            If PO_UriHd.KEIZOKU_FL = 0 Then
                PO_UriHd.DEN_FL = 0
            Else
                PO_UriHd.DEN_FL = 1
            End If

            PO_UriHd.TENSO_FL = FKDef.genmTensoFl.Mi
            PO_UriHd.SEIQ_FL = 0
            PO_UriHd.INPMAN = FK01.gstrInpMan
            PO_UriHd.JyuStartYmd = ""
            PO_UriHd.CNTER_Jyu = 0

            ''マスタ関連条件指定（売上ヘッダー）
            PO_UriHd.M32_CNTER = -1
            PO_UriHd.M32_TAN_CD = g_Toksk.EIG_TNT_CD
            PO_UriHd.M32_KNG_HSU_FL = g_Toksk.KNG_HSU_FL
            PO_UriHd.M32_TAX_HSU_FL = g_Toksk.TAX_HSU_FL

            ' As in SetUriHdStruct_UnchinHanbai, ReMake is requested only for Tudo customers.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
            Else
                PO_UriHd.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.None
            End If

            PO_UriHd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            SetUriHdStruct_MessonSeibi = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & _
                                vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & _
                                vbCrLf & sf.GetMethod.Name

        End Try

    End Function


End Class
