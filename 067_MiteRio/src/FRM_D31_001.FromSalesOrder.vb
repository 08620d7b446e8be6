' Builds a purchase slip (header and lines) from a loaded sales order, inside the partial
' FRM_D31_001 form. The header comes from the order and from the form's m_Target and m_Sirsk
' settings. Then each order line that qualifies is turned into a purchase line: its slip-type code
' is mapped, the slip-type and tax masters are looked up, and quantity, unit price and amount are
' worked out. Each line's tax is computed by AutoCalc_LineZei and added to the per-rate totals by
' AddToTotalByZeirit, and CalcDenpyoZei then runs once for the whole slip. The result is 0 on
' success, 15 when no line qualifies, and -255 on any error.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Blob

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' PI_JyuData is only read; PO_SirData is rebuilt from scratch and PO_ErrMsg is empty unless a
    ''' failure path sets it.
    ''' </summary>
    Private Function MakeSirData_From_JyuData(ByRef PI_JyuData As CLS_D06_Jyu.gtypJyuHd, ByRef PO_SirData As CLS_D31_Sir.gtypSirHd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeSirdata_From_JyuData"
        ' The result starts as -255 so that every early jump to the end label, and the exception
        ' handler, leaves the error code in place; only the two explicit assignments near the end
        ' change it.
        MakeSirData_From_JyuData = -255
        Dim objSirBd As CLS_D31_Sir.gtypSirBd = Nothing
        ' Counts the order lines accepted so far and gives each purchase line its LINE_NO, so
        ' numbering runs 1, 2, 3 with no gaps even when order lines are skipped.
        Dim intSirBdIdx As Integer = 0  '仕入データ明細インデックス
        Dim intJyuBdIdx As Integer      '受注データ明細インデックス
        Dim intBd_Idx As Integer        '仕入マスタBD_IDX
        Dim intKazei_Idx As Integer     '仕入課税マスタBD_IDX
        Try
            PO_ErrMsg = ""
            '仕入伝票部クリア
            PO_SirData.Initialize()

            PO_SirData.Initialize()
            ' Identity, job name and delivery fields come from the order, while the cash or
            ' credit, processing and tax-handling flags come from the form's m_Target.
            PO_SirData.KAISYA_CD = PI_JyuData.KAISYA_CD
            PO_SirData.GENKAKE_FL = m_Target.GENKAKE_FL
            PO_SirData.KAKOU_FL = m_Target.KAKOU_FL
            PO_SirData.TAX_PROC_FL = m_Target.TAX_PROC_FL
            PO_SirData.JDATA_NO = PI_JyuData.JDATA_NO
            PO_SirData.JYU_NO = PI_JyuData.JYU_NO
            PO_SirData.KENMEI = PI_JyuData.KENMEI

            ' The order's delivery name becomes the direct-shipping name on the purchase slip.
            PO_SirData.CHOKUSO_NM1 = PI_JyuData.NOUNYU_NM1
            PO_SirData.CHOKUSO_NM2 = PI_JyuData.NOUNYU_NM2
            PO_SirData.POST_NO = PI_JyuData.POST_NO
            PO_SirData.ADR1 = PI_JyuData.ADR1
            PO_SirData.ADR2 = PI_JyuData.ADR2
            PO_SirData.TELNO = PI_JyuData.TELNO

            ' Both counters are kept, the order's in CNTER_Jyu and the m_Sirsk one in CNTER_Sir,
            ' so the header carries each source's counter separately.
            PO_SirData.CNTER_Jyu = PI_JyuData.CNTER

            ' The amount and tax rounding flags set here are used later by COM07_RoundDecimal and
            ' AutoCalc_LineZei for every line.
            PO_SirData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL
            PO_SirData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL
            PO_SirData.CNTER_Sir = m_Sirsk.CNTER

            '伝区コード１１０（仕入）

            '受注データすべてが対象
            For intJyuBdIdx = 0 To PI_JyuData.Bd.Count - 1
                '消費税明細ではない、その他明細が対象
                If PI_JyuData.Bd(intJyuBdIdx).LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then
                    ' Lines at or past gunyTAX_LAST_LINE_NO are the order's tax lines and produce
                    ' no purchase line.
                    Continue For
                End If
                '　前受品明細は対象としない
                If PI_JyuData.Bd(intJyuBdIdx).DENKU_CD = "490" Then
                    Continue For
                End If
                '（受注データより作成なので、受注データの発注データNoは必ず０でなければならないが、念のための処理）
                '　受注データの発注データNoを対象としているだけ
                If PI_JyuData.Bd(intJyuBdIdx).HDATA_NO <> 0 Then
                    ' Only lines with no HDATA_NO are carried over, so an order line already tied
                    ' to other data is never copied a second time.
                    Continue For
                End If
                '仕入行を追加
                intSirBdIdx += 1

                '仕入伝票明細クリア
                objSirBd.Initialize()

                objSirBd.LINE_NO = intSirBdIdx

                '伝区コードの設定  
                Select Case PI_JyuData.Bd(intJyuBdIdx).DENKU_CD
                    ' Each pair of order slip types maps to one purchase code, and the form's cash
                    ' or credit flag picks between them: 410 or 420 becomes 120 for cash and 110
                    ' otherwise.
                    Case "410", "420"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                objSirBd.DENKU_CD = "120"
                            Case Else
                                objSirBd.DENKU_CD = "110"
                        End Select
                    Case "412", "422"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                objSirBd.DENKU_CD = "122"
                            Case Else
                                objSirBd.DENKU_CD = "112"
                        End Select
                    Case "413", "423"
                        Select Case m_Target.GENKAKE_FL
                            Case FKDef.genmGenKakeFl.Cash
                                objSirBd.DENKU_CD = "123"
                            Case Else
                                objSirBd.DENKU_CD = "113"
                        End Select
                    Case Else
                        ' Any other order slip type stops the whole build. The message names the
                        ' order, line and code, and the result stays -255.
                        PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                    "仕入対象の受注明細に予期しない伝区が入力されています。" & vbCrLf & _
                                    "（受注No＝" & PI_JyuData.JYU_NO & vbCrLf & _
                                    "  受注データNo＝" & CStr(PI_JyuData.JDATA_NO) & vbCrLf & _
                                    "　受注明細SEQ＝" & CStr(PI_JyuData.Bd(intJyuBdIdx).JMEI_SEQ) & vbCrLf & _
                                    "　受注行No＝" & CStr(PI_JyuData.Bd(intJyuBdIdx).LINE_NO) & vbCrLf & _
                                    "　伝区コード＝" & PI_JyuData.Bd(intJyuBdIdx).DENKU_CD & vbCrLf & _
                                    "　伝区略称＝" & PI_JyuData.Bd(intJyuBdIdx).DENKU_RM & "）"
                        'デバッグメッセージ
                        Debug.Print("MakeSirData_From_JyuData" & _
                                    ":伝区エラー   " & _
                                    ":受注No=" & PI_JyuData.JYU_NO & _
                                    ":受注No=" & PI_JyuData.JDATA_NO & _
                                    ":受注行No=" & PI_JyuData.Bd(intJyuBdIdx).LINE_NO & _
                                    ":受注伝区CD=" & PI_JyuData.Bd(intJyuBdIdx).DENKU_CD)
                        GoTo MakeSirData_From_JyuData_END
                End Select
                ' The purchase slip-type master gives the short name and the price-update flag; a
                ' -1 index means the mapped code has no master record.
                intBd_Idx = FK07.FK07_GetDenkuIdx(m_DenkuSir, objSirBd.DENKU_CD)     '仕入マスタBD_IDX
                If intBd_Idx = -1 Then
                    '   仕入伝区マスタが取得できない場合、システムエラーが発生した旨を画面表示の上、処理を強制終了する。
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "伝区マスタに伝区コード＝" & objSirBd.DENKU_CD & "のレコードがありません。"
                    'デバッグメッセージ
                    Debug.Print("MakeSirData_From_JyuData" & _
                                ":伝区マスタにレコードなし" & _
                                ":伝区CD=" & objSirBd.DENKU_CD)
                    ' Leaves with -255. Lines added before this point stay in PO_SirData.Bd.
                    GoTo MakeSirData_From_JyuData_END
                End If

                objSirBd.DENKU_RM = m_DenkuSir(intBd_Idx).DENKU_RM      '伝区略称
                objSirBd.TANKA_UPD_FL = m_DenkuSir(intBd_Idx).TANKA_UPD_FL

                ' These fields link the purchase line back to its order header and order line.
                objSirBd.JDATA_NO = PI_JyuData.JDATA_NO         '受注データNo
                objSirBd.JYU_NO = PI_JyuData.JYU_NO             '受注NO
                objSirBd.JMEI_SEQ = PI_JyuData.Bd(intJyuBdIdx).JMEI_SEQ     '受注明細SEQ
                objSirBd.JLINE_NO = PI_JyuData.Bd(intJyuBdIdx).LINE_NO       '対象受注行No

                '□倉庫コード・名称
                If m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir Then
                    ' The warehouse is copied when m_Target's processing flag is Sir, or otherwise
                    ' when Hin_LOT_FL is 0; in any other case it stays as set by Initialize.
                    objSirBd.SOUKO_CD = PI_JyuData.Bd(intJyuBdIdx).SOUKO_CD
                    objSirBd.SOUKO_RM = PI_JyuData.Bd(intJyuBdIdx).SOUKO_RM
                    objSirBd.Sou_JIGYOU_CD = PI_JyuData.Bd(intJyuBdIdx).Sou_JIGYOU_CD
                ElseIf PI_JyuData.Bd(intJyuBdIdx).Hin_LOT_FL = 0 Then
                    '商品の個別を転記する場合は、倉庫も転記する様にしました 
                    objSirBd.SOUKO_CD = PI_JyuData.Bd(intJyuBdIdx).SOUKO_CD
                    objSirBd.SOUKO_RM = PI_JyuData.Bd(intJyuBdIdx).SOUKO_RM
                    objSirBd.Sou_JIGYOU_CD = PI_JyuData.Bd(intJyuBdIdx).Sou_JIGYOU_CD
                End If
                '□品名CD・名称
                objSirBd.HIN_CD = PI_JyuData.Bd(intJyuBdIdx).HIN_CD
                '□寸法項目
                objSirBd.SUNPOU_1 = PI_JyuData.Bd(intJyuBdIdx).SUNPOU_1
                objSirBd.SUNPOU_2 = PI_JyuData.Bd(intJyuBdIdx).SUNPOU_2
                objSirBd.SUNPOU_3 = PI_JyuData.Bd(intJyuBdIdx).SUNPOU_3
                objSirBd.SUNPOU_4 = PI_JyuData.Bd(intJyuBdIdx).SUNPOU_4
                '□公差(+)
                objSirBd.KOUSA_1_P = PI_JyuData.Bd(intJyuBdIdx).KOUSA_1_P
                '◎公差(-)
                objSirBd.KOUSA_1_N = PI_JyuData.Bd(intJyuBdIdx).KOUSA_1_N
                '□公差(+)
                objSirBd.KOUSA_2_P = PI_JyuData.Bd(intJyuBdIdx).KOUSA_2_P
                '◎公差(-)
                objSirBd.KOUSA_2_N = PI_JyuData.Bd(intJyuBdIdx).KOUSA_2_N
                '□公差(+)
                objSirBd.KOUSA_3_P = PI_JyuData.Bd(intJyuBdIdx).KOUSA_3_P
                '◎公差(-)
                objSirBd.KOUSA_3_N = PI_JyuData.Bd(intJyuBdIdx).KOUSA_3_N
                '□公差(+)
                objSirBd.KOUSA_4_P = PI_JyuData.Bd(intJyuBdIdx).KOUSA_4_P
                '◎公差(-)
                objSirBd.KOUSA_4_N = PI_JyuData.Bd(intJyuBdIdx).KOUSA_4_N

                ' Item, size, tolerance and item attributes are copied as they stand, except that
                ' Hin_SYOKEIHI_FL is always set to 0 for purchase lines.
                objSirBd.HIN_NM1 = PI_JyuData.Bd(intJyuBdIdx).HIN_NM1
                '□規格
                objSirBd.KIKAKU = PI_JyuData.Bd(intJyuBdIdx).KIKAKU
                '◎比重
                objSirBd.Kou_HIJYU = PI_JyuData.Bd(intJyuBdIdx).Kou_HIJYU
                '◎目付
                objSirBd.Hyo_METUKE = PI_JyuData.Bd(intJyuBdIdx).Hyo_METUKE
                '◎品名別・個別
                objSirBd.Hin_LOT_FL = PI_JyuData.Bd(intJyuBdIdx).Hin_LOT_FL
                '◎品名別・事業CD
                objSirBd.Hin_JIGYOU_CD = PI_JyuData.Bd(intJyuBdIdx).Hin_JIGYOU_CD
                '◎品名別・諸経費フラグ
                objSirBd.Hin_SYOKEIHI_FL = 0
                '◎品名別・重量端数フラグ
                objSirBd.Hin_JUR_HSU_FL = PI_JyuData.Bd(intJyuBdIdx).Hin_JUR_HSU_FL
                '◎品名別・仕入課税コード
                objSirBd.Hin_KAZEI_SIRCD = PI_JyuData.Bd(intJyuBdIdx).Hin_KAZEI_SIRCD
                '◎品名別・在庫要否
                objSirBd.Hin_ZAIKO_YOUHI = PI_JyuData.Bd(intJyuBdIdx).Hin_ZAIKO_YOUHI
                '◎品名別・数量管理区分
                objSirBd.Hin_SUR_KANRI_KBN = PI_JyuData.Bd(intJyuBdIdx).Hin_SUR_KANRI_KBN

                '□品種
                objSirBd.HIN_SYU_CD = PI_JyuData.Bd(intJyuBdIdx).HIN_SYU_CD
                objSirBd.HIN_SYU_RM = PI_JyuData.Bd(intJyuBdIdx).HIN_SYU_RM
                objSirBd.HIN_SYU_BNR = PI_JyuData.Bd(intJyuBdIdx).HIN_SYU_BNR
                objSirBd.INSU = PI_JyuData.Bd(intJyuBdIdx).INSU
                objSirBd.SUR_TANI_NM = PI_JyuData.Bd(intJyuBdIdx).SUR_TANI_NM
                objSirBd.JUR = PI_JyuData.Bd(intJyuBdIdx).JUR
                ' The order's length field feeds the purchase length field.
                objSirBd.SIR_NAGASA = PI_JyuData.Bd(intJyuBdIdx).JYU_NAGASA
                '□Ｇ単価区分
                objSirBd.G_TANKA_KBN = PI_JyuData.Bd(intJyuBdIdx).G_TANKA_KBN

                '◎備考
                objSirBd.BIKOU = PI_JyuData.Bd(intJyuBdIdx).BIKOU
                '□直送フラグ
                objSirBd.CHOKUSO_FL = PI_JyuData.Bd(intJyuBdIdx).CHOKUSO_FL
                objSirBd.Kei_JUR_KEI_FL = PI_JyuData.Bd(intJyuBdIdx).Kei_JUR_KEI_FL
                '◎単位数量
                objSirBd.TANI_JUR = PI_JyuData.Bd(intJyuBdIdx).TANI_JUR

                '課税区分コード
                If PI_JyuData.Bd(intJyuBdIdx).KAZEI_CD = "A9" Then
                    ' Sales tax codes A9 and A3 map to purchase codes Q9 and Q3, and any other
                    ' code maps to Q2.
                    objSirBd.KAZEI_CD = "Q9"
                ElseIf PI_JyuData.Bd(intJyuBdIdx).KAZEI_CD = "A3" Then
                    objSirBd.KAZEI_CD = "Q3"
                Else
                    objSirBd.KAZEI_CD = "Q2"
                End If
                ' The index found for the mapped tax code is used directly to read the tax short
                ' name from m_KazeiSir.
                intKazei_Idx = FK07.FK07_GetKazeiIdx(m_KazeiSir, objSirBd.KAZEI_CD)
                objSirBd.KAZEI_RM = m_KazeiSir(intKazei_Idx).KAZEI_RM

                '課税率
                objSirBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, objSirBd.KAZEI_CD, m_KjnDate.TaxKjnYmd)

                '数量
                If objSirBd.G_TANKA_KBN = "K" Then
                    ' When G_TANKA_KBN is "K" the quantity is the weight (JUR); otherwise it is
                    ' the count (INSU).
                    objSirBd.SUR = objSirBd.JUR
                Else
                    objSirBd.SUR = objSirBd.INSU
                End If

                ' For codes 110 and 120, the cost unit price is copied from the order line when
                ' gkinoSIR_USE_GENKATOTANKA is on and the price categories match. Otherwise the
                ' price is read from the purchase price master through FK08.GetSirTnk.
                Select Case objSirBd.DENKU_CD
                    Case "110", "120", "111", "121"
                        If FK01.gkinoSIR_USE_GENKATOTANKA AndAlso
                           objSirBd.G_TANKA_KBN = PI_JyuData.Bd(intJyuBdIdx).G_TANKA_KBN Then
                            'G単価区分が同じであれば、原単価を仕入単価にセットする。
                            objSirBd.TANKA = PI_JyuData.Bd(intJyuBdIdx).GENTANKA
                        Else
                            '仕入単価マスタより自動取得
                            FK08.GetSirTnk(m_FK08SirTnkArg, objSirBd.HIN_CD, objSirBd.G_TANKA_KBN, objSirBd.TANKA, FKDef.genmKakerituYouhi.NotNeed)
                        End If

                    ' Any other purchase code, such as 112 or 123, keeps the order line's own unit
                    ' price.
                    Case Else
                        '受注時の単価をコピー
                        objSirBd.TANKA = PI_JyuData.Bd(intJyuBdIdx).TANKA
                End Select

                Select Case objSirBd.DENKU_CD
                    ' The amount is quantity times price, rounded to 0 decimals by the header's
                    ' KNG_HSU_FL mode. For example, 3 × 33.5 = 100.5 gives 100 or 101 depending on
                    ' that flag.
                    Case "110", "120", "111", "121"
                        '金額
                        objSirBd.KIN = Com07.COM07_RoundDecimal(objSirBd.SUR * objSirBd.TANKA, 0, CType(PO_SirData.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                    Case Else
                        ' When price or quantity is zero, the order line's amount is copied as is,
                        ' so lines priced only by amount keep their value.
                        If objSirBd.TANKA = 0 OrElse _
                           objSirBd.SUR = 0 Then

                            objSirBd.KIN = PI_JyuData.Bd(intJyuBdIdx).KIN

                        Else
                            '単価があって数量が設定されている場合
                            '金額
                            '2019/12/04 新消費税（軽減税率）対応・原価管理対応 
                            '                     JHRM-1502 ADD START
                            objSirBd.KIN = Com07.COM07_RoundDecimal(objSirBd.SUR * objSirBd.TANKA, 0, _
                                    CType(PO_SirData.KNG_HSU_FL, Com07.Com07_RoundKbn), True)
                            '                     JHRM-1502 ADD END
                        End If
                End Select
                '（一括課税端数処理＝中間とする）
                objSirBd.IKKATUZEI = 0

                '消費税額の自動計算
                AutoCalc_LineZei(objSirBd.KIN, m_Target.TAX_PROC_FL, PO_SirData.TAX_HSU_FL, _
                                 objSirBd.ZEIRIT, objSirBd.ZEIOFF, objSirBd.ZEI)
                '税領域の加算
                AddToTotalByZeirit(objSirBd.DENKU_CD, objSirBd.KAZEI_CD, _
                                   objSirBd.KAZEI_RM, objSirBd.ZEIRIT, _
                                   objSirBd.KIN, objSirBd.ZEIOFF, objSirBd.ZEI)


                ' The finished line is added to the slip only after its tax has been added to the
                ' totals.
                PO_SirData.Bd.Add(objSirBd)
            Next

            ' If every order line was skipped, the result is 15 and CalcDenpyoZei is not run.
            If PO_SirData.Bd.Count = 0 Then
                MakeSirData_From_JyuData = 15
                GoTo MakeSirData_From_JyuData_END
            End If
            ' Slip-level tax is calculated once, after all lines have added their amounts to the
            ' per-rate totals.
            Call CalcDenpyoZei(False)
            MakeSirData_From_JyuData = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with the declaring type and method name.
            ' The result stays -255.
            Dim trace As New StackTrace()
            Dim frame As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                              + frame.GetMethod().ReflectedType.ToString() + vbCrLf _
                              + frame.GetMethod().Name

        End Try
' Every exit path, normal or early, meets here and returns the current result code.
MakeSirData_From_JyuData_END:

    End Function

End Class
