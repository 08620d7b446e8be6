' Turns one inspection detail line into a sales detail line, and works out the current billing
' closing date for the customer held in g_Toksk. SetUriBdStruct_MessonSeibi looks up the product
' first. The sales line's category, tax code and rate come from that lookup, the input line and
' the sales header. It checks the tax code and the document date, then computes the amount, tax
' and cost. CalcKonSimeYmd packs the customer's closing settings into arrays and hands them to
' FK01_CalcSimeYmd. Both functions return 0 only when the Try block finishes, and otherwise put
' the reason in PO_ErrMsg.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports pr_FKCom01
Imports pr_HbCom01
Imports pr_Com08

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数(ファイル内)"

#End Region

#Region "検収データから売上データ作成"
    ''' <summary>売上データ(ヘッダ以外)にデータセット(検収入力データ→売上データ)＠請求処理の整備</summary>
    ''' <param name="PI_UriBdAddKbn">[IN]売上データ作成区分</param>
    ''' <param name="PI_AddItemBd">[IN]検収明細データ</param>
    ''' <param name="PI_UriHd">[IN]売上ヘッダデータ</param>
    ''' <param name="PO_UriBd">[OUT]売上明細データ</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常、0以外異常</returns>
    Private Function SetUriBdStruct_MessonSeibi(PI_UriBdAddKbn As enmUriBdAddKbn,
                                                PI_AddItemBd As typUriBdAdd,
                                                PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                                ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                                ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 and becomes 0 only on the last step of the Try, so every Exit Try or
        ' exception returns -255.
        Dim WW_Ret As Integer = -255
        Dim WW_Rtn As Integer
        Dim WW_Hin_Cd As String = ""

        Try
            PO_ErrMsg = ""

            '売上データ初期化
            PO_UriBd.Initialize()

            gusrFK02_SearchCondHin.Initialize()
            WW_Hin_Cd = PI_AddItemBd.HinCd
            WW_Rtn = FK02_Search_Hin(WW_Hin_Cd, False, gusrFK02_SearchCondHin, FK02Siyokbn.SiyoAll)
            If WW_Rtn <> 0 Then
                ' Only return code 15 gets a message. Any other non-zero code exits with an empty
                ' PO_ErrMsg but still returns -255.
                Select Case WW_Rtn
                    Case 15
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & "【商品ｺｰﾄﾞ = " & WW_Hin_Cd & "】が、商品マスタから削除されています。"
                End Select
                Exit Try
            End If

            '売上データ初期化
            PO_UriBd.Initialize()

            ' Numbers the new line after the header's existing lines: a header with 3 lines gives
            ' MEI_SEQ and LINE_NO 4. The header's Bd is not changed here, so the caller must add
            ' the line before building the next one, or the numbers repeat.
            PO_UriBd.MEI_SEQ = PI_UriHd.Bd.Count + 1
            PO_UriBd.LINE_NO = PO_UriBd.MEI_SEQ

            ''売上ヘッダーの現金掛区分にて売上伝区を設定
            Select Case PI_UriHd.GENKAKE_FL
                ' Cash headers get "520" and every other payment type gets "510". Later amount
                ' calculations receive DENKU_CD.
                Case genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"
                Case Else
                    PO_UriBd.DENKU_CD = "510"
            End Select
            PO_UriBd.KENSYU_DATA_NO = PI_UriHd.KENSYU_DATA_NO
            PO_UriBd.KENSYU_MEI_SEQ = PI_AddItemBd.KensyuMeiSeq

            PO_UriBd.SEIBIURI_MEI_SEQ = PI_AddItemBd.SeibiUriMeiSeq
            PO_UriBd.SEIBIURI_LINE_NO = PI_AddItemBd.SeibiUriLineNo

            PO_UriBd.KEIZOKU_FL = 0 ''初期値は新規非継続（0:新規登録、1:継続）
            ' Casts the creation kind directly to the SEIBI_FL enum, so the two enums must keep
            ' matching numeric values.
            PO_UriBd.SEIBI_FL = CType(PI_UriBdAddKbn, genmSeibiFl)       '作成区分によって変更
            PO_UriBd.SOUKO_CD = "" ''商品が無いため初期は空

            PO_UriBd.HIN_CD = WW_Hin_Cd
            PO_UriBd.HIN_NM1 = PI_AddItemBd.HinNm
            ''単品の場合商品サブ名（規格）を項目にセットしないとエラーになります。
            If (PI_UriBdAddKbn = enmUriBdAddKbn.Messon _
                Or PI_UriBdAddKbn = enmUriBdAddKbn.Zenson) _
                And gusrFK02_Hin.TANPIN_FL = True Then
                PO_UriBd.KIKAKU = PI_AddItemBd.Kikaku
            Else
                PO_UriBd.KIKAKU = ""
            End If
            If PI_UriBdAddKbn = enmUriBdAddKbn.Messon Then
                PO_UriBd.HIN_SYU_CD = "051"
                PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Messon
            ElseIf PI_UriBdAddKbn = enmUriBdAddKbn.Zenson Then
                PO_UriBd.HIN_SYU_CD = "052"
                PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Messon
            Else
                ' Products whose category is 101 or higher are forced to the sales code
                ' "001"/Hanbai. Lower categories copy the product's own code and category.
                If gusrFK02_Hin.HIN_SYU_BNR >= 101 Then
                    PO_UriBd.HIN_SYU_CD = "001"
                    PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Hanbai
                Else
                    PO_UriBd.HIN_SYU_CD = gusrFK02_Hin.HIN_SYU_CD
                    PO_UriBd.HIN_SYU_BNR = gusrFK02_Hin.HIN_SYU_BNR
                End If
            End If

            ''商品マスタの税区分にて税理を設定するが、税転嫁が無の場合は全て非課税とする
            If g_Toksk.TAX_PROC_FL = genmTaxProcFl.Nasi Then
                PO_UriBd.KAZEI_CD = "A9"
            Else
                PO_UriBd.KAZEI_CD = gusrFK02_Hin.KAZEI_URICD
            End If
            PO_UriBd.ZEIRIT = FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)

            '指定した税区分の施行日より検収日が古ければエラーとする
            Dim KZSIYO_KBN_ON As Boolean = False '課税使用区分
            Dim WK_Sekou As String = ""     '施行日
            ' Takes the first g_Kazei entry whose code matches, keeping its MinSEKOU. It stops
            ' there whether or not that entry is in use.
            For iCnt As Integer = 0 To g_Kazei.Length - 1
                If PO_UriBd.KAZEI_CD = g_Kazei(iCnt).KAZEI Then
                    WK_Sekou = g_Kazei(iCnt).MinSEKOU
                    '課税区分が「使用する」以外の場合
                    If g_Kazei(iCnt).SIYO_KBN <> genmSiyoKbn.SiyoOn Then
                        Exit For
                    Else
                        KZSIYO_KBN_ON = True
                        Exit For
                    End If
                End If
            Next

            ' The flag is still False when the matching entry is not in use or no entry matches.
            ' The user then gets a Yes/No prompt with No as the default, and No ends with -255 and
            ' an empty message.
            If KZSIYO_KBN_ON = False Then
                WW_Rtn = MessageBox.Show("【商品ｺｰﾄﾞ = " & WW_Hin_Cd & "】課税区分が「使用しない」に設定されています。" & vbCrLf & vbCrLf &
                                         "このまま続行してもよろしいですか？",
                                           C_GAMEN_NAME,
                                           MessageBoxButtons.YesNo,
                                           MessageBoxIcon.Question,
                                           MessageBoxDefaultButton.Button2)
                Me.Enabled = False
                PO_ErrMsg = ""  'エラーメッセージクリア
                If WW_Rtn = DialogResult.No Then
                    Exit Try
                End If
            End If

            ' Compares dates as strings, so the order holds only when both use the same
            ' fixed-width digit format.
            If PI_UriHd.DEN_YMD < WK_Sekou Then
                PO_ErrMsg = "【商品ｺｰﾄﾞ = " & WW_Hin_Cd & "】 指定した税区分の施工日(" & Com06_DayFmt(WK_Sekou) & ")より検収日が古い日付になっているため、登録できません。"
                Exit Try
            End If

            PO_UriBd.SUR = PI_AddItemBd.Sur
            PO_UriBd.TANI_NM = gusrFK02_Hin.TANI_NM         ''(お客様へは非表示)
            PO_UriBd.TANKA = PI_AddItemBd.Tanka
            PO_UriBd.GENTANKA = PI_AddItemBd.GenTanka

            ''端数処理関数適用
            Call AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                              PO_UriBd.SUR, PO_UriBd.TANKA,
                              PO_UriBd.TUKISU, PO_UriBd.NISSU,
                              PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KIN,
                              False, "エラー表示する")
            '  消費税転嫁 ・明細金額 ・消費税端数処理
            Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI, "エラー表示する")
            ' Under the GyoSoto tax process, the line tax is also copied to IKKATUZEI. Every other
            ' process leaves it 0.
            If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI '一括税に行税を移す
            Else
                PO_UriBd.IKKATUZEI = 0
            End If

            ''端数処理関数適用
            Call AutoCalc_Genka(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR,
                                PO_UriBd.SUR, PO_UriBd.GENTANKA,
                                PO_UriBd.TUKISU, PO_UriBd.NISSU,
                                PO_UriBd.GENKA, False, "エラー表示する")
            '  消費税転嫁 ・明細金額 ・消費税端数処理
            Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI, "エラー表示する")

            PO_UriBd.HAIT_KBN = ""

            PO_UriBd.BIKOU = PI_AddItemBd.Bikou
            PO_UriBd.SIRSK_CD = PI_AddItemBd.SirskCd    '仕入先コード

            PO_UriBd.CHECK_MK = 0                       'チェックマーク
            PO_UriBd.INPMAN = gstrInpMan
            ' Marks the line for insertion, so the save step treats it as a new row.
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add ''検収明細データは追加（追加後にデータ設定）

            WW_Ret = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message names the exception, this class and this
            ' method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        sf.GetMethod.ReflectedType.ToString + vbCrLf +
                        sf.GetMethod.Name
        End Try
        Return WW_Ret

    End Function
#End Region

#Region "今回請求締日算出処理"
    ''' <summary>今回請求締日算出処理</summary>
    ''' <param name="PI_KijunYmd">[IN]基準日</param>
    ''' <param name="PO_KonSimeYmd">[OUT]今回請求締め日</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:正常、0以外異常</returns>
    Public Function CalcKonSimeYmd(ByVal PI_KijunYmd As String,
                                  ByRef PO_KonSimeYmd As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim WW_Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            '締日を設定
            Dim WSIME_YMD1(3) As String
            Dim WCHUKET_MD(2) As String

            WSIME_YMD1(0) = ""
            If CType(g_Toksk.SIME_YMD1, String).Length = 1 Then
                WSIME_YMD1(1) = "0" & CStr(g_Toksk.SIME_YMD1)
            Else
                WSIME_YMD1(1) = CStr(g_Toksk.SIME_YMD1)
            End If
            WSIME_YMD1(2) = ""
            WSIME_YMD1(3) = ""
            ' Holds the customer's CHUKET_MD and HONKET_MD in that order for FK01_CalcSimeYmd.
            WCHUKET_MD(0) = g_Toksk.CHUKET_MD
            WCHUKET_MD(1) = g_Toksk.HONKET_MD

            '今回締め日
            PO_KonSimeYmd = ""
            ' Any non-zero result from the calculation gives one fixed message and returns -255.
            ' The callee's own code is not passed on.
            If FK01_CalcSimeYmd(PI_KijunYmd, g_Toksk.SIME_TYPE, WSIME_YMD1, WCHUKET_MD, PO_KonSimeYmd) <> 0 Then
                PO_ErrMsg = "今回請求締日の算出に失敗しました"
                Exit Try
            End If

            WW_Ret = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        sf.GetMethod.ReflectedType.ToString + vbCrLf +
                        sf.GetMethod.Name
        End Try
        Return WW_Ret

    End Function
#End Region

End Class
