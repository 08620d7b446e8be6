' Turns one stored operational setting into display text in column 3 of a given row of a Spread
' sheet. SetUnyoValHyoji branches on the setting key, and each key is handled in one of three
' ways. Date keys go through Com06_DayFmt. Coded keys are translated by GetValListNm against a
' list field held on the class. Free-text and numeric keys are copied as stored. Any exception is
' turned into a warning box naming this class and method, so the caller never sees it.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports System.Reflection
Imports GrapeCity.Win

Partial Public Class FRM_C15_001
    Inherits FRM_COM01_001

    '*********************************************************************
    '処理概要     :   [汎用]運用設定値設定
    '               SPREADで動的にセルの入力制限をかける時は用途毎にこっち追加
    '               用途毎に表示を制限する時は[用途]ValSet()ファンクションを作る
    '               運用設定値を表示するだけならSetUnyoValHyoji()追加
    '*********************************************************************
    Private Sub SetUnyoValHyoji(ByRef PI_Sheet As FarPoint.Win.Spread.SheetView _
                            , ByVal PI_UnyoKey As String _
                            , ByVal PI_UnyoVal As String _
                            , ByVal PI_Row As Integer _
                            )
        ' Stays empty unless the Catch fills it; the Finally block tests for emptiness, so a
        ' successful pass shows no message.
        Dim WW_ERRMSG As String = ""
        Try
            With PI_Sheet
                ' A key that matches no Case writes nothing, leaving whatever text the cell
                ' already held in column 3.
                Select Case PI_UnyoKey
                    ' Date-valued keys pass the raw stored value through Com06_DayFmt before
                    ' display; the input range, closing, deletion and stock-start date keys below
                    ' are handled the same way.
                    Case "KAISI_YMD" '期始(月)
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット
                    ' Unlike the start-date key above, this value is shown exactly as stored, with
                    ' no date formatting.
                    Case "KESSAN_MD"    '決算(月)
                        .Cells(PI_Row, 3).Text = PI_UnyoVal
                    Case "INP_MIN_YMD"    '入力最低日
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット
                    Case "INP_MAX_YMD"    '入力最高日
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット
                    Case "INP_MIN_YMD_JYUHTU"    '入力最低日
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット
                    Case "INP_MAX_YMD_JYUHTU"    '入力最高日
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット

                    ' Coded settings: GetValListNm looks up the stored code in the list field
                    ' paired with each key, and its result becomes the cell text.
                    Case "ZEI_SANSYUTU"    '外税　算出
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listZeiSansyutu, PI_UnyoVal)
                    Case "ZEI_KEISAN"    '商品　消費税計算方法
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listZeiKeisan, PI_UnyoVal)
                    Case "KAZEI_URI_CD" '課税売上科目CD
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKazeiUriCd, PI_UnyoVal)
                    Case "KAZEI_SIR_CD" '課税仕入科目CD
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKazeiSirCd, PI_UnyoVal)
                    Case "HIKZI_URI_CD" '非課税売上科目CD
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listHikazeiUriCd, PI_UnyoVal)
                    Case "HIKZI_SIR_CD" '非課税仕入科目CD
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listHikazeiSirCd, PI_UnyoVal)

                    ' Each key in this group reads its own dedicated list, so adding a new coded
                    ' key means pairing it with the matching list field.
                    Case "INP_TAN_KBN"   '入力単位区分
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listInpTanKbn, PI_UnyoVal)
                    Case "YUKOUZAIKO_KBN"    '有効在庫
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listYukoZaikoKbn, PI_UnyoVal)
                    Case "TOKHIN_TANKA_KBN"  '得意先品単価自動選択区分
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listTokhinTankaKbn, PI_UnyoVal)
                    Case "SIRHIN_TANKA_KBN"  '仕入先品単価自動選択区分
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSirhinTankaKbn, PI_UnyoVal)
                    Case "TANA_HOU"  '棚補充量計算方法
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listTanaHou, PI_UnyoVal)

                    Case "CALC_LAST_SIR_TNK" '最終仕入原単価取得方法
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listCalcLastSirTnk, PI_UnyoVal)
                    Case "GENKA_HOU"   '原価計算方法
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listGenkaHou, PI_UnyoVal)
                    Case "ZAIKO_KJN"   '在庫計上基準
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listZaikoKjn, PI_UnyoVal)
                    Case "LOT_YOUHI"    'ロット使用区分
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listLotYouhi, PI_UnyoVal)

                    ' The environment-initial keys each have a separate list, even where their
                    ' choices may look alike.
                    Case "KNSK_INIT_JIGYOU"    '環境初期（事業）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKnskInitJigyou, PI_UnyoVal)
                    Case "KNSK_INIT_URI_NOUNYU"    '環境初期（売上納入）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKnskInitUriNounyu, PI_UnyoVal)
                    Case "KNSK_INIT_URI_HIN"    '環境初期（売上品）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKnskInitUriHin, PI_UnyoVal)
                    Case "KNSK_INIT_SIR_CHOKUSO"    '環境初期（仕入直送）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKnskInitSirChokuso, PI_UnyoVal)
                    Case "KNSK_INIT_SIR_HIN"    '環境初期（仕入品）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listKnskInitSirHin, PI_UnyoVal)
                    Case "MARUME_KEI_HOU"    '丸め方法（経費精算）
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listMarumeKeiHou, PI_UnyoVal)

                    Case "DEN_SEARCH_DEFAULT_YMD"    '伝票検索デフォルト日付指定
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listDenSearchDefaultYmd, PI_UnyoVal)

                    ' Use/don't-use switches all share m_listSuruSinai. This includes the flag
                    ' group below and the FB fee, scrap and dimension flags further down, so one
                    ' list governs every such flag's display.
                    Case "USE_SOUKO"    '倉庫　使用/未使用
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)
                    Case "USE_IRISU_CASE", "USE_KENMEI", "USE_RELAY_SOUKO_HENKO", "USE_NYUKN_KESI" _
                          , "USE_SHA_KESI", "SIHAKYOKA_KBN", "JYU_YOSHIN_CHECK" _
                          , "INPUT_ON_LOT", "USE_LABEL_PRINTER"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)
                    ' These three check settings share one three-way list rather than the plain
                    ' use/don't-use list.
                    Case "CHECK_GENKAWARE", "CHECK_ZAIKO", "CHECK_YOSINGAKU"    '在庫数チェック、与信額チェック
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listCheck3Type, PI_UnyoVal)

                    ' Decimal-place settings for unit price, quantity, weight and length share one
                    ' digit list, for both display and calculation.
                    Case "TANKA_SYOSU_DISP", "SUR_SYOSU_DISP", "JUR_SYOSU_DISP", "NAGASA_SYOSU_DISP" _
                          , "TANKA_SYOSU_CALC", "SUR_SYOSU_CALC", "JUR_SYOSU_CALC", "NAGASA_SYOSU_CALC"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSyosuKeta, PI_UnyoVal)

                    ' Classification names and remark titles are free text, so they are copied
                    ' verbatim with no lookup.
                    Case "TOKSK_KBN1", "TOKSK_KBN2", "TOKSK_KBN3", "TOKSK_KBN4", "TOKSK_KBN5" _
                          , "SIRSK_KBN1", "SIRSK_KBN2", "SIRSK_KBN3", "SIRSK_KBN4", "SIRSK_KBN5" _
                          , "HIN_KBN1", "HIN_KBN2", "HIN_KBN3", "HIN_KBN4", "HIN_KBN5" _
                          , "HIN_BNR1", "HIN_BNR2", "HIN_BNR3", "HIN_BNR4", "HIN_BNR5", "HIN_BNR6" _
                          , "KIKAKU_TITLE" _
                          , "KAKOU_REMARKS_1_TITLE", "KAKOU_REMARKS_2_TITLE", "KAKOU_REMARKS_3_TITLE" _
                          , "KAKOU_REMARKS_4_TITLE", "KAKOU_REMARKS_5_TITLE", "KAKOU_REMARKS_6_TITLE" _
                          , "KAKOU_REMARKS_7_TITLE", "KAKOU_REMARKS_8_TITLE", "KAKOU_REMARKS_9_TITLE" _
                          , "KAKOU_REMARKS_10_TITLE", "KAKOU_REMARKS_11_TITLE", "KAKOU_REMARKS_12_TITLE"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal
                    Case "SEIQ_SIM_YMD", "SHA_SIM_YMD", "DLT_LOG_YMD", "DLT_SETL_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット

                    Case "ZAIKO_KAISI_YMD"
                        .Cells(PI_Row, 3).Text = Com06_DayFmt(PI_UnyoVal)    '日付フォーマット
                    Case "NISSU_LOT_DISP"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    ' Search top counts are copied as stored, with no numeric formatting applied
                    ' here.
                    Case "MST_SEARCH_TOP", "DEN_SEARCH_TOP"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    ' The FB payment-receipt format and search settings each use their own list.
                    Case "FB_NYUKIN_FORMAT"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listFbNyukinFormat, PI_UnyoVal)
                    Case "FB_NYUKIN_SEARCH_SEQSK"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listFbNyukinSearch, PI_UnyoVal)
                    Case "FB_NYUKIN_TESURYO_AUTO"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)
                    ' Fee minimum and maximum are copied unformatted, like the search counts
                    ' above.
                    Case "FB_NYUKIN_TESURYO_MIN", "FB_NYUKIN_TESURYO_MAX"
                        .Cells(PI_Row, 3).Text = PI_UnyoVal

                    Case "USE_SCRAP_JUR"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)
                    ' Only this key also changes the cell's style, applying C_STYLENAME_TANKA
                    ' before the text. The style then stays on that cell, even if a later call
                    ' writes a different key to the same row.
                    Case "SCRAP_JUR_GENTANKA"      'スクラップ重量原単価
                        .Cells(PI_Row, 3).StyleName = C_STYLENAME_TANKA
                        .Cells(PI_Row, 3).Text = PI_UnyoVal


                    ' Shown through the shared use/don't-use list, the same as the other flags.
                    Case "USE_SUNPOU_3"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)

                    ' Also uses the shared use/don't-use list; new flags of this kind can simply
                    ' join the multi-key Case above.
                    Case "USE_KOUSA"
                        .Cells(PI_Row, 3).Text = GetValListNm(m_listSuruSinai, PI_UnyoVal)


                End Select

            End With
        Catch ex As Exception
            ' A new StackTrace built here has this method's own frame at index 0. The message
            ' therefore names this class and SetUnyoValHyoji even when the exception came from a
            ' helper such as GetValListNm.
            Dim WW_StackFrame As StackFrame = New StackTrace().GetFrame(0)
            WW_ERRMSG = ex.Message & vbNewLine & vbNewLine _
                      & WW_StackFrame.GetMethod().ReflectedType.ToString() & vbNewLine _
                      & WW_StackFrame.GetMethod().Name
        Finally
            ' The exception is swallowed rather than rethrown, so after the warning box the caller
            ' carries on as if the row had been filled.
            If WW_ERRMSG <> "" Then
                MessageBox.Show(WW_ERRMSG, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class
