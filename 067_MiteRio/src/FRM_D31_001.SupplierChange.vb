' Rewrites the detail lines held in m_SirNew.Bd after a copied supplier slip has its header
' settings changed, and runs lookups against related master and transaction tables. One pass swaps
' each line's DENKU_CD to the member of its code pair that matches m_Target.GENKAKE_FL, then
' refreshes the fields taken from the m_DenkuSir master. The other passes clear identifiers and
' work counters carried over from the source lines and recompute line tax. They also take tax
' lines out of the list; the copy-add variant keeps those lines in m_TaxLineOldData. The query
' functions build SQL for FK01.gcnnMain filtered by FK01.gstrKaiCd and report through an integer
' code plus PO_ErrMsg. Each function starts at -255 and sets 0 only after its last step succeeds.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Extenders

Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Fields.Design

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports GrapeCity.Win.Interop

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "メンバー変数"
    'D31_Sir

    '共通

    '伝区

    '消費税の一括計上対象明細(納品書複写追加により伝票ヘッダの消費税処理区分を税抜→内税、外税→税抜に変更した時の消費税明細内容を保持しておく）

#End Region  'メンバー変数

    '
    '----------------------------------------------------------------------
    ' 機能      : 伝区設定からの伝区マスタによるコード＆汎用フィールド再設定処理
    ' 返り値    : 0=正常終了、0以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_ErrMsg　　エラーメッセージ
    '----------------------------------------------------------------------
    Private Function ReplaceDenku_ForGenkakeFlChanging(ByRef PO_ErrMsg As String) As Integer

        ' Only the final statement of the Try sets 0, so an Exit Function on an unexpected code or
        ' a missing master row returns -255 with PO_ErrMsg filled.
        ReplaceDenku_ForGenkakeFlChanging = -255 'ERR_RETURN

        Dim SirBdCurrent As New CLS_D31_Sir.gtypSirBd

        Try

            For row As Integer = 0 To m_SirNew.Bd.Count - 1

                ' Lines handled before an Exit Function stay rewritten in m_SirNew.Bd; the loop
                ' does not roll them back.
                SirBdCurrent = m_SirNew.Bd(row)

                ' Set only for the 965/975 pair, which skips the master lookup and gets blank
                ' fields instead.
                Dim bDividerLine As Boolean = False ' 区切り線？

                ' 原掛区分による伝区の置き換え
                Select Case SirBdCurrent.DENKU_CD
                    ' Each case accepts either member of a code pair and chooses the member only
                    ' from GENKAKE_FL, so running the pass again gives the same result. Example: a
                    ' line with 110 on a Cash target becomes 120, and a line with 120 on any other
                    ' target becomes 110.
                    Case "110", "120"
                        Select Case m_Target.GENKAKE_FL         ' 原掛区分
                            Case FKDef.genmGenKakeFl.Cash       ' 現金
                                SirBdCurrent.DENKU_CD = "120"

                            Case Else
                                SirBdCurrent.DENKU_CD = "110"
                        End Select

                    ' Same rule for this pair: Cash gives 121, anything else gives 111.
                    Case "111", "121"   ' 化粧品再販
                        Select Case m_Target.GENKAKE_FL         ' 原掛区分
                            Case FKDef.genmGenKakeFl.Cash       ' 現金
                                SirBdCurrent.DENKU_CD = "121"

                            Case Else
                                SirBdCurrent.DENKU_CD = "111"
                        End Select

                    ' Cash gives 122, anything else gives 112.
                    Case "112", "122"
                        Select Case m_Target.GENKAKE_FL         ' 原掛区分
                            Case FKDef.genmGenKakeFl.Cash       ' 現金
                                SirBdCurrent.DENKU_CD = "122"

                            Case Else
                                SirBdCurrent.DENKU_CD = "112"
                        End Select

                    ' Cash gives 123, anything else gives 113.
                    Case "113", "123"   ' 化粧品再販
                        Select Case m_Target.GENKAKE_FL         ' 原掛区分
                            Case FKDef.genmGenKakeFl.Cash       ' 現金
                                SirBdCurrent.DENKU_CD = "123"

                            Case Else
                                SirBdCurrent.DENKU_CD = "113"
                        End Select

                    ' These codes keep their value but still go through the master lookup below,
                    ' so DENKU_RM and TANKA_UPD_FL are refreshed for them too.
                    Case "114", "190"
                        ' 伝区はそのまま

                    Case "965", "975"
                        ' Cash gives 975, anything else gives 965. The flag set after this sends
                        ' the line to the blank-field branch instead of the master lookup.
                        Select Case m_Target.GENKAKE_FL         ' 原掛区分
                            Case FKDef.genmGenKakeFl.Cash       ' 現金
                                SirBdCurrent.DENKU_CD = "975"

                            Case Else
                                SirBdCurrent.DENKU_CD = "965"
                        End Select
                        bDividerLine = True

                    ' Any code outside the listed pairs stops the whole pass with a message naming
                    ' that code.
                    Case Else
                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                        "複写元の伝票の明細に予期しない伝区「" & SirBdCurrent.DENKU_CD & "」が設定されています。"
                        Exit Function

                End Select

                Dim DenkuIdx As Integer

                If Not bDividerLine Then

                    ' A return of -1 means the code has no row in m_DenkuSir, which is checked
                    ' just below.
                    DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, SirBdCurrent.DENKU_CD)

                    If DenkuIdx = -1 Then
                        'エラー

                        PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                    "伝区マスタに伝区コード＝" & SirBdCurrent.DENKU_CD & "のレコードがありません。"
                        Exit Function
                    End If

                    ' The remark and the unit-price update flag follow the new code, so they match
                    ' the master row of the code chosen above.
                    SirBdCurrent.DENKU_RM = m_DenkuSir(DenkuIdx).DENKU_RM
                    SirBdCurrent.TANKA_UPD_FL = m_DenkuSir(DenkuIdx).TANKA_UPD_FL
                Else
                    ' Lines with the 965/975 codes get no master data: blank remark and the Nasi
                    ' update flag.
                    SirBdCurrent.DENKU_RM = ""
                    SirBdCurrent.TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi

                End If

                '明細を戻す
                m_SirNew.Bd(row) = SirBdCurrent

            Next row

            ' Success is reported only after every line has been mapped and written back.
            ReplaceDenku_ForGenkakeFlChanging = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' function's type and name after the exception text.
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        End Try

    End Function

    '
    '----------------------------------------------------------------------
    ' 機能      : 税処理区分変更時の内部データの再計算
    ' 返り値    : 0=正常終了、0以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_ErrMsg　　エラーメッセージ
    '----------------------------------------------------------------------
    Private Function ReCalcKinFields_ForTaxProcFlChanging(ByRef PO_ErrMsg As String) As Integer

        ' Starts as the error code; the catch keeps it, so any exception returns -255 with the
        ' message in PO_ErrMsg.
        ReCalcKinFields_ForTaxProcFlChanging = -255 'ERR_RETURN

        Dim SirBdCurrent As New CLS_D31_Sir.gtypSirBd

        ' Indexes of tax lines are collected here and removed after the loop, because removing
        ' inside the For would shift later indexes while the loop bound stays fixed.
        Dim SirBdLineNoList As New List(Of Integer)
        ' TankaNa and TankaUti receive the two parts computed by COM07_CalcZeiOff. The inclusive
        ' branch below rebuilds a price as their sum.
        Dim TankaNa As Decimal      '計算用税抜単価
        Dim TankaUti As Decimal     '計算用内税単価

        Try
            ' Cleared first so a successful call returns an empty message.
            PO_ErrMsg = ""

            ' Every line, tax lines included, gets its links and counters reset before the
            ' tax-line test.
            For i As Integer = 0 To m_SirNew.Bd.Count - 1

                '明細取得
                SirBdCurrent = m_SirNew.Bd(i)

                'データNoクリア
                SirBdCurrent.MEI_SEQ = 0                      'データ内連番
                ' Together with MEI_SEQ, these reset the data numbers, inquiry, sales, lot, order
                ' and billing links and the stamps. Numbers go to 0, strings to empty and counters
                ' to -1, so the lines carry nothing over from the source slip.
                SirBdCurrent.HDATA_NO = 0                       'データNo
                SirBdCurrent.HTU_NO = ""                              '問合せ中問合せNo
                SirBdCurrent.CNTER_Htu = -1                           '問合せ中カウンター
                SirBdCurrent.HMEI_SEQ = 0                     '問合せ中明細連番
                SirBdCurrent.HLINE_NO = 0                           '問合せ中行番号
                SirBdCurrent.UDATA_NO = 0
                SirBdCurrent.UMEI_SEQ = 0                    '売上データ内連番
                SirBdCurrent.LOT_RENBAN = 0                       'ロット連番
                SirBdCurrent.LOT_NO = ""
                SirBdCurrent.JDATA_NO = 0
                SirBdCurrent.JYU_NO = ""
                SirBdCurrent.JMEI_SEQ = 0                       '受注明細連番
                SirBdCurrent.JLINE_NO = 0                           '受注行番号
                SirBdCurrent.SEI_DATA_NO = 0                      '請求データ№
                SirBdCurrent.TRK_YMD = ""                         '登録年月日(YYYYMMDD)
                SirBdCurrent.MNT_YMD = ""                         '最終変更年月日
                SirBdCurrent.CHG_YMD = ""                         '訂正年月日
                SirBdCurrent.INPMAN = ""                              '入力者
                ' CNTER and CNTER_Htu both use -1 rather than 0 in this reset.
                SirBdCurrent.CNTER = -1                           'カウンター

                SirBdCurrent.HMeiNoukiYmd = ""   '問合せ中納期(YYYYMMDD)
                SirBdCurrent.HtuInsu = 0           '問合せ中　員数
                SirBdCurrent.HtuJur = 0            '問合せ中　重量
                SirBdCurrent.HtuNagasa = 0         '問合せ中　長さ
                SirBdCurrent.HtuKin = 0             '問合せ中　金額

                ' The receipt state goes back to Mi, and the receipt quantities that follow start
                ' from zero.
                SirBdCurrent.NYUUKA_FL = FKDef.genmNyuukaFl.Mi '入荷フラグ（初期値：未納品）

                SirBdCurrent.NyuukaCnt_Other = 0            '入荷個口数（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaInsu_Other = 0           '入荷員数（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaJur_Other = 0            '入荷重量（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaNagasa_Other = 0         '入荷長さ（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaKin_Other = 0            '入荷金額（その他作業項目：納品書発行日入力時に更新）

                ' The lot work counters are zeroed as well, so no progress from the source lines
                ' is carried over.
                SirBdCurrent.LotUriCnt = 0                 '売上数（売上処理時に更新）
                SirBdCurrent.LotNskCnt = 0                 '入庫数（仕入処理時に更新）
                SirBdCurrent.LotCutCnt = 0                 'カット数（カット処理時に更新）
                SirBdCurrent.LotPrdCnt = 0                 '製品数（入庫処理時に更新）
                SirBdCurrent.LotMacCnt = 0                 '機械数（機械割処理時に更新）

                ' Lines at or above FK01.gunyTAX_LAST_LINE_NO are only queued for removal. Other
                ' lines get their rate from m_KazeiAll for m_KjnDate.TaxKjnYmd and then have TANKA
                ' converted. If the old setting was DenUti and the target is not, TANKA is treated
                ' as inclusive and replaced by TankaNa. If the old setting was not DenUti and the
                ' target is, TANKA is treated as exclusive and replaced by TankaNa + TankaUti.
                ' Otherwise it is unchanged.
                If SirBdCurrent.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    '消費税明細の場合

                    '一時退避
                    SirBdLineNoList.Add(i)
                Else
                    '消費税率(伝票の消費税登録により消費税コードが内税or外税のコードに変更されるかもしれない)
                    SirBdCurrent.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, SirBdCurrent.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                    '
                    '単価再設定
                    '
                    If MDL_D31_Main.g_CopySetting.Old_TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti AndAlso m_Target.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti Then
                        '納品書複写時　内税→外税
                        Call Com07.COM07_CalcZeiOff(SirBdCurrent.TANKA, CDec(SirBdCurrent.ZEIRIT), Com07.Com07_Zeikbn.Uti,
                                                    CType(m_Sirsk.TAX_HSU_FL, Com07.Com07_RoundKbn), TankaNa, TankaUti)

                        '税抜単価
                        SirBdCurrent.TANKA = TankaNa

                    ElseIf MDL_D31_Main.g_CopySetting.Old_TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti AndAlso m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        '納品書複写時　（外税or税抜）→内税
                        Call Com07.COM07_CalcZeiOff(SirBdCurrent.TANKA, CDec(SirBdCurrent.ZEIRIT), Com07.Com07_Zeikbn.Soto,
                                                    CType(m_Sirsk.TAX_HSU_FL, Com07.Com07_RoundKbn), TankaNa, TankaUti)

                        '内税単価
                        SirBdCurrent.TANKA = TankaNa + TankaUti

                    Else
                        '上記以外なら何もしない

                    End If

                    '金額決定
                    '　　１明細の金額＝単価＊(数量 or　重量)　端数処理
                    If SirBdCurrent.G_TANKA_KBN = "K" Then
                        ' KIN uses the converted TANKA: weight JUR times price when G_TANKA_KBN is
                        ' K, otherwise INSU times price. It is rounded to 0 decimals using the
                        ' supplier's KNG_HSU_FL. Example: JUR 2.5 and TANKA 100 give 250.
                        SirBdCurrent.KIN = CType(Com07.COM07_RoundDecimal(SirBdCurrent.JUR * SirBdCurrent.TANKA, 0,
                                                                            CType(m_Sirsk.KNG_HSU_FL, Com07.Com07_RoundKbn), True), Decimal)
                    Else
                        ' Quantity branch. Example: INSU 4 and TANKA 120 give 480 before rounding.
                        SirBdCurrent.KIN = CType(Com07.COM07_RoundDecimal(SirBdCurrent.INSU * SirBdCurrent.TANKA, 0,
                                                                            CType(m_Sirsk.KNG_HSU_FL, Com07.Com07_RoundKbn), True), Decimal)
                    End If

                    ' Line tax is recomputed from the new KIN with the target's TAX_PROC_FL, the
                    ' supplier's TAX_HSU_FL and the line rate. The line's ZEIOFF and ZEI are
                    ' passed along with them. IKKATUZEI is then zeroed, and the line's codes, rate
                    ' and amounts go to AddToTotalByZeirit.
                    Call AutoCalc_LineZei(SirBdCurrent.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL _
                                                            , SirBdCurrent.ZEIRIT, SirBdCurrent.ZEIOFF, SirBdCurrent.ZEI)

                    '一括金額再計算はしない
                    SirBdCurrent.IKKATUZEI = 0

                    '消費税情報変更時の税率別伝票金額算出
                    Call AddToTotalByZeirit(SirBdCurrent.DENKU_CD, SirBdCurrent.KAZEI_CD,
                                                SirBdCurrent.KAZEI_RM, SirBdCurrent.ZEIRIT,
                                                SirBdCurrent.KIN, SirBdCurrent.ZEIOFF, SirBdCurrent.ZEI)
                End If

                '明細設定
                m_SirNew.Bd(i) = SirBdCurrent

            Next i

            If SirBdLineNoList.Count > 0 Then
                For iii As Integer = SirBdLineNoList.Count - 1 To 0 Step -1
                    m_SirNew.Bd.RemoveAt(SirBdLineNoList(iii))
                Next
            End If

            '伝票単位の金額項目の再計算
            Call CalcDenpyoZei(False)

            ' Success is set only after CalcDenpyoZei has run on the list without its tax lines.
            ReCalcKinFields_ForTaxProcFlChanging = 0

        Catch ex As Exception
            ' The message names this function, taken from the current stack frame.
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        End Try

    End Function

    '
    '----------------------------------------------------------------------
    ' 機能      : 納品書複写追加処理時の内部データ作成（消費税明細を非表示にして保持）
    ' 返り値    : 0=正常終了、0以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_ExistTaxLine　消費税明細の有無、PO_ErrMsg　　エラーメッセージ
    '----------------------------------------------------------------------
    Private Function PullOutTaxInfoFromBdList_ForCopyAdd(ByRef PO_ExistTaxLine As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Same error-code pattern as the other passes.
        PullOutTaxInfoFromBdList_ForCopyAdd = -255 'ERR_RETURN

        Dim SirBdCurrent As New CLS_D31_Sir.gtypSirBd

        ' Collects tax-line indexes for removal after the loop, as in the recalculation pass.
        Dim SirBdLineNoList As New List(Of Integer)

        Try
            ' Reset first, so the flag is True only when at least one tax line is found in this
            ' call.
            PO_ExistTaxLine = False
            PO_ErrMsg = ""

            ' Same link and counter reset as the recalculation pass. Here TANKA, KIN and ZEIRIT
            ' are kept as copied.
            For i As Integer = 0 To m_SirNew.Bd.Count - 1

                '明細取得
                SirBdCurrent = m_SirNew.Bd(i)

                'データNoクリア
                SirBdCurrent.MEI_SEQ = 0                      'データ内連番
                SirBdCurrent.HDATA_NO = 0                       'データNo
                SirBdCurrent.HTU_NO = ""                              '問合せ中問合せNo
                SirBdCurrent.CNTER_Htu = -1                           '問合せ中カウンター
                SirBdCurrent.HMEI_SEQ = 0                     '問合せ中明細連番
                SirBdCurrent.HLINE_NO = 0                           '問合せ中行番号
                SirBdCurrent.UDATA_NO = 0
                SirBdCurrent.UMEI_SEQ = 0                    '売上データ内連番
                SirBdCurrent.LOT_RENBAN = 0                       'ロット連番
                SirBdCurrent.LOT_NO = ""
                SirBdCurrent.JDATA_NO = 0
                SirBdCurrent.JYU_NO = ""
                SirBdCurrent.JMEI_SEQ = 0                       '受注明細連番
                SirBdCurrent.JLINE_NO = 0                           '受注行番号
                SirBdCurrent.SEI_DATA_NO = 0                      '請求データ№
                SirBdCurrent.TRK_YMD = ""                         '登録年月日(YYYYMMDD)
                SirBdCurrent.MNT_YMD = ""                         '最終変更年月日
                SirBdCurrent.CHG_YMD = ""                         '訂正年月日
                SirBdCurrent.INPMAN = ""                              '入力者
                SirBdCurrent.CNTER = -1                           'カウンター

                SirBdCurrent.HMeiNoukiYmd = ""   '問合せ中納期(YYYYMMDD)
                SirBdCurrent.HtuInsu = 0           '問合せ中　員数
                SirBdCurrent.HtuJur = 0            '問合せ中　重量
                SirBdCurrent.HtuNagasa = 0         '問合せ中　長さ
                SirBdCurrent.HtuKin = 0             '問合せ中　金額

                SirBdCurrent.NYUUKA_FL = FKDef.genmNyuukaFl.Mi '入荷フラグ（初期値：未納品）

                SirBdCurrent.NyuukaCnt_Other = 0            '入荷個口数（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaInsu_Other = 0           '入荷員数（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaJur_Other = 0            '入荷重量（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaNagasa_Other = 0         '入荷長さ（その他作業項目：納品書発行日入力時に更新）
                SirBdCurrent.NyuukaKin_Other = 0            '入荷金額（その他作業項目：納品書発行日入力時に更新）

                SirBdCurrent.LotUriCnt = 0                 '売上数（売上処理時に更新）
                SirBdCurrent.LotNskCnt = 0                 '入庫数（仕入処理時に更新）
                SirBdCurrent.LotCutCnt = 0                 'カット数（カット処理時に更新）
                SirBdCurrent.LotPrdCnt = 0                 '製品数（入庫処理時に更新）
                SirBdCurrent.LotMacCnt = 0                 '機械数（機械割処理時に更新）

                ' Tax lines are queued and later moved to m_TaxLineOldData instead of being
                ' dropped.
                If SirBdCurrent.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    '消費税明細の場合

                    '一時退避
                    SirBdLineNoList.Add(i)
                Else

                    ' Only the line tax is recomputed, from the copied KIN and ZEIRIT under the
                    ' target's TAX_PROC_FL. IKKATUZEI is left as copied, unlike in the
                    ' recalculation pass.
                    Call AutoCalc_LineZei(SirBdCurrent.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL _
                                                            , SirBdCurrent.ZEIRIT, SirBdCurrent.ZEIOFF, SirBdCurrent.ZEI)

                    '消費税情報変更時の税率別伝票金額算出
                    Call AddToTotalByZeirit(SirBdCurrent.DENKU_CD, SirBdCurrent.KAZEI_CD,
                                                SirBdCurrent.KAZEI_RM, SirBdCurrent.ZEIRIT,
                                                SirBdCurrent.KIN, SirBdCurrent.ZEIOFF, SirBdCurrent.ZEI)
                End If

                '明細設定
                m_SirNew.Bd(i) = SirBdCurrent

            Next i

            ' Lines are removed from the highest index down, so m_TaxLineOldData receives them in
            ' reverse order of their position in the list.
            If SirBdLineNoList.Count > 0 Then
                PO_ExistTaxLine = True
                For iii As Integer = SirBdLineNoList.Count - 1 To 0 Step -1

                    Dim SirBdDeleted As New CLS_D31_Sir.gtypSirBd
                    ' The line is read before RemoveAt so it can be held in m_TaxLineOldData after
                    ' leaving m_SirNew.Bd.
                    SirBdDeleted = m_SirNew.Bd(SirBdLineNoList(iii))
                    m_TaxLineOldData.Add(SirBdDeleted)

                    'コレクションから外すだけの処理
                    m_SirNew.Bd.RemoveAt(SirBdLineNoList(iii))

                Next
            End If

            ' Slip-level tax is recalculated here only when the target uses DenUti; for other
            ' settings the per-rate totals are built but CalcDenpyoZei is not called.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                '伝票の消費税処理区分が内税なら
                '伝票の税率別伝票金額を元に消費税を計上する
                Call CalcDenpyoZei(False)
            End If

            ' Success also means PO_ExistTaxLine reports whether any tax line was moved out.
            PullOutTaxInfoFromBdList_ForCopyAdd = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        End Try

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 指定された仕入先の使用頻度が最大の直送先取得処理
    ' 返り値    : 0=正常終了、INV=該当データなし、それ以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_Chokuso　直送先情報、PO_ErrMsg　エラーメッセージ
    '-------------------------------------------------------------------------------
    Private Function GetChokusosaki_HindoMax(ByVal PI_SirskCd As String,
                                                ByRef PO_Chokuso As FK02.gtypChokuso_Rec,
                                                ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when a row is found, Inv when none exists, and -255 on any other failure.
        GetChokusosaki_HindoMax = -255 'ERR_RETURN

        Dim rrtn As Com01Def.Com01Err
        Dim swkSQL As String
        Dim dsData As DataSet = Nothing

        Try
            PO_ErrMsg = ""


            ' The record is blanked first, so on Inv or an error the caller gets empty fields, not
            ' stale values.
            PO_Chokuso.SIRSK_CD = ""
            PO_Chokuso.CHOKUSO_CD = ""
            PO_Chokuso.CHOKUSO_NM1 = ""
            PO_Chokuso.CHOKUSO_NM2 = ""
            PO_Chokuso.CHOKUSO_RM = ""
            PO_Chokuso.POST_NO = ""
            PO_Chokuso.ADR1 = ""
            PO_Chokuso.ADR2 = ""
            PO_Chokuso.TELNO = ""
            PO_Chokuso.JIGYOU_CD = ""

            swkSQL = ""
            ' TOP 1 with HINDO descending picks the highest-frequency row; CHOKUSO_CD ascending
            ' breaks ties. Example: two rows with HINDO 7 and codes 002 and 001 return 001. Only
            ' rows with SIYO_KBN 1 for the current company are considered.
            swkSQL = swkSQL & "SELECT TOP 1"
            swkSQL = swkSQL & " CS.SIRSK_CD, CS.CHOKUSO_CD,"
            swkSQL = swkSQL & " CS.CHOKUSO_KM, CS.CHOKUSO_NM1, CS.CHOKUSO_NM2, CS.CHOKUSO_RM,"
            swkSQL = swkSQL & " CS.POST_NO, CS.ADR1, CS.ADR2, CS.TELNO, CS.FAXNO,"
            swkSQL = swkSQL & " CS.JIGYOU_CD "
            swkSQL = swkSQL & "FROM"
            swkSQL = swkSQL & " M34_CHOKUSOSAKI AS CS "
            swkSQL = swkSQL & "WHERE"
            ' The code is trimmed and each single quote is doubled so it stays one SQL string
            ' literal.
            swkSQL = swkSQL & " CS.SIRSK_CD = '" & Replace(Trim(PI_SirskCd), "'", "''") & "' AND"
            swkSQL = swkSQL & " CS.SIYO_KBN = " & 1 & " AND"
            swkSQL = swkSQL & " CS.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            swkSQL = swkSQL & "ORDER BY"
            swkSQL = swkSQL & " CS.HINDO DESC, CS.CHOKUSO_CD ASC "

            dsData = New DataSet
            ' The result of ExecuteAdapter decides the path. Inv is treated as no matching row,
            ' and any other nonzero value as a read failure.
            rrtn = FK01.gcnnMain.ExecuteAdapter(swkSQL, dsData, "")

            If rrtn <> 0 Then
                ' Inv is returned to the caller with PO_ErrMsg left empty, so callers can tell a
                ' missing row from a failure.
                If rrtn = Com01Def.Com01Err.Inv Then
                    'データなし
                    GetChokusosaki_HindoMax = Com01Def.Com01Err.Inv
                    Exit Function
                Else
                    PO_ErrMsg = "直送先マスタの読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' Only the first row is read, and each column is trimmed before storing.
            PO_Chokuso.SIRSK_CD = Trim(dsData.Tables(0).Rows(0)("SIRSK_CD"))
            PO_Chokuso.CHOKUSO_CD = Trim(dsData.Tables(0).Rows(0)("CHOKUSO_CD"))
            PO_Chokuso.CHOKUSO_NM1 = Trim(dsData.Tables(0).Rows(0)("CHOKUSO_NM1"))
            PO_Chokuso.CHOKUSO_NM2 = Trim(dsData.Tables(0).Rows(0)("CHOKUSO_NM2"))
            PO_Chokuso.CHOKUSO_RM = Trim(dsData.Tables(0).Rows(0)("CHOKUSO_RM"))
            PO_Chokuso.POST_NO = Trim(dsData.Tables(0).Rows(0)("POST_NO"))
            PO_Chokuso.ADR1 = Trim(dsData.Tables(0).Rows(0)("ADR1"))
            PO_Chokuso.ADR2 = Trim(dsData.Tables(0).Rows(0)("ADR2"))
            PO_Chokuso.TELNO = Trim(dsData.Tables(0).Rows(0)("TELNO"))
            PO_Chokuso.JIGYOU_CD = Trim(dsData.Tables(0).Rows(0)("JIGYOU_CD"))

            ' Reached only after every field has been copied from the row.
            GetChokusosaki_HindoMax = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        Finally
            ' The Finally runs on every path, early exits included. A failure while disposing is
            ' swallowed so it cannot replace the return code or message.
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 指定されたＪデータ№に該当する発注データヘッダの存在チェック
    ' 返り値    : 0=正常終了、INV=該当データなし、それ以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_ErrMsg　エラーメッセージ
    '-------------------------------------------------------------------------------
    Private Function Seek_D21_HTU_HD_JDataNo(ByVal PI_JDataNo As Integer _
                                                , ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 if a header exists for the given JDATA_NO, Inv if none exists, and -255 on
        ' failure. The selected columns are never read; only the presence of a row matters.
        Seek_D21_HTU_HD_JDataNo = -255 'ERR_RETURN

        Dim swkSQL As String
        Dim dsData As DataSet = Nothing
        Dim rrtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            swkSQL = ""
            swkSQL = swkSQL & "SELECT "
            swkSQL = swkSQL & " HH.HDATA_NO, HH.HTU_NO "
            swkSQL = swkSQL & "FROM "
            swkSQL = swkSQL & " D21_HTU_HD AS HH "
            swkSQL = swkSQL & "WHERE "
            ' The integer is inserted directly, and the company code is quote-doubled as in the
            ' other queries.
            swkSQL = swkSQL & " HH.JDATA_NO = " & PI_JDataNo & " AND "
            swkSQL = swkSQL & " HH.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            dsData = New DataSet
            rrtn = FK01.gcnnMain.ExecuteAdapter(swkSQL, dsData, "")

            If rrtn <> 0 Then
                ' Both nonzero outcomes exit. Inv leaves PO_ErrMsg empty, while other codes set a
                ' message and keep -255.
                If rrtn = Com01Def.Com01Err.Inv Then
                    'データなし
                    Seek_D21_HTU_HD_JDataNo = Com01Def.Com01Err.Inv
                Else
                    PO_ErrMsg = "発注データヘッダの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            ' A zero return from the adapter means at least one matching header row exists.
            Seek_D21_HTU_HD_JDataNo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        Finally
            ' The DataSet is disposed on every path, and a failure while disposing is ignored.
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 指定されたＪデータ№に該当する仕入データに紐づいた売上データボディの存在チェック
    ' 返り値    : 0=正常終了、INV=該当データなし、それ以外=エラー
    ' 機能説明  : 
    ' 備考      : 
    ' 戻り値データ： PO_ErrMsg　エラーメッセージ
    '-------------------------------------------------------------------------------
    Private Function Seek_D12_URI_BD_JDataNo(ByVal PI_JDataNo As Integer _
                                                , ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 if a matching sales body row exists, Inv if none exists, and -255 on failure.
        Seek_D12_URI_BD_JDataNo = -255 'ERR_RETURN

        Dim swkSQL As String
        Dim dsData As DataSet = Nothing
        Dim rrtn As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            swkSQL = ""
            swkSQL = swkSQL & "SELECT "
            swkSQL = swkSQL & " UB.DATA_NO "
            swkSQL = swkSQL & "FROM "
            swkSQL = swkSQL & " D12_URI_BD AS UB "
            swkSQL = swkSQL & "WHERE "
            swkSQL = swkSQL & " UB.JDATA_NO = " & PI_JDataNo & " AND "
            ' Only sales rows with a nonzero SIR_DATA_NO count, so sales lines for the order that
            ' are not tied to supplier data are ignored.
            swkSQL = swkSQL & " UB.SIR_DATA_NO <> 0 AND "
            swkSQL = swkSQL & " UB.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            dsData = New DataSet
            rrtn = FK01.gcnnMain.ExecuteAdapter(swkSQL, dsData, "")

            If rrtn <> 0 Then
                ' As in the header check, Inv returns with no message and other failures set one.
                If rrtn = Com01Def.Com01Err.Inv Then
                    'データなし
                    Seek_D12_URI_BD_JDataNo = Com01Def.Com01Err.Inv
                Else
                    PO_ErrMsg = "売上データボディの読み込みに失敗しました。"
                End If

                Exit Function
            End If

            ' A zero adapter result means at least one such sales body row was found.
            Seek_D12_URI_BD_JDataNo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            With st.GetFrame(0)
                PO_ErrMsg = ex.Message &
                "" & vbCrLf & "" & vbCrLf & .GetMethod().ReflectedType.ToString & vbCrLf & .GetMethod().Name
            End With

        Finally
            ' The DataSet is disposed on every path; errors from Dispose are ignored.
            Try
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function

End Class
