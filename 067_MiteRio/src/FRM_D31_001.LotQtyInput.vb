' Recalculates one detail row of the purchase grid spd1_Main after its lot number, Insu or weight
' cell changes. It reads the row's cells, derives new values through the AutoCalc helpers and
' writes them back. Every cell is addressed at PI_FirstRow plus a field's Dan offset, in that
' field's Retu column, through m_SpdInfo.Fld. The lot handler finds the lot through GetLotRenban
' or the ShowLotZaikoBox picker and keeps it in m_MeisaiInput_LotNo, then chains into
' SpdInput_On_Sunpou, SpdInput_On_TaniJur and SpdInput_On_Tanka. The other two handlers set
' purchase quantity and amount, call SpdInput_On_Kin and can run RefreshTotal; each chained
' handler gets only the row, so every value it needs must be in the sheet before it is called.
Option Strict Off
Option Explicit On


Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数定義 ======================================================================="
    '---------------------------------------------------------------------------
    ' 共通
    '---------------------------------------------------------------------------

#End Region

#Region "内部変数定義 ==================================================================="
    '---------------------------------------------------------------------------
    ' 共通
    '---------------------------------------------------------------------------

    '---------------------------------------------------------------------------
    ' 明細部
    '---------------------------------------------------------------------------

#End Region


#Region "スプレッド共通==================================================================="
    ''' <summary>
    ''' Rebuilds a row from its lot number cell (Fld 24). A blank lot number clears the renban. Hin
    ''' kbn "111" or "121" looks up the lot and copies its dimensions, unit weight and cost into the
    ''' row. Any other hin kbn only normalises the renban text. Nothing is returned, and errors
    ''' reach the user only through the message box in Finally.
    ''' </summary>
    Private Sub SpdInput_On_LotNo(ByVal PI_FirstRow As Integer)
        ' Any text left here when Finally runs is shown once. It is also handed to GetLotRenban.
        Dim WW_ErrMsg As String = ""

        Dim WW_Lot_No As String
        Dim WW_Lot_Renban As String
        Dim WW_Hin_Kbn As String
        Dim WW_TankaHoho As String

        Dim WW_Sunpou1 As Decimal
        Dim WW_Sunpou2 As Decimal
        Dim WW_Tan_Jur As Decimal

        Dim WW_Keta_Kbn As FKDef.genmJurKeiFl
        Dim WW_Lot_Hsu As Integer

        Dim WW_Com_Lot_Hsu As FKDef.genmLotFl

        Dim WW_RtnSW As Integer = 0

        Try
            With m_SpdInfo
                ' Values are read once, before any write, so the W variables keep the row's values
                ' as they were on entry even after the cells are overwritten below.
                WW_Lot_No = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu)
                WW_Lot_Renban = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu)
                WW_Hin_Kbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                WW_TankaHoho = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)

                WW_Sunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu)
                WW_Sunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu)
                WW_Tan_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

                ' The integer cells Fld 78 and Fld 69 are cast to FKDef enums and used only as
                ' inputs to AutoCalc_TaniJur.
                WW_Keta_Kbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu), FKDef.genmJurKeiFl)
                WW_Com_Lot_Hsu = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu), FKDef.genmLotFl)

                '***********************************
                'ロットNo未入力
                '***********************************
                If WW_Lot_No.Trim = "" Then
                    ' With no lot number there is nothing to look up; the empty renban is written
                    ' to Fld 25 by the shared write at the end.
                    WW_Lot_Renban = ""

                    '***********************************
                    '品区分が 111 または 121 の場合
                    '***********************************
                ElseIf WW_Hin_Kbn = "111" OrElse
                    WW_Hin_Kbn = "121" Then

                    'ロット明細クリア
                    If CStr(m_MeisaiInput_LotNo.LOT_RENBAN) <> WW_Lot_Renban Then
                        ' Reached only when the cached lot's LOT_RENBAN, as text, differs from the
                        ' renban cell. When they match, the lookup and all recalculation are
                        ' skipped and only the renban cell is rewritten. The cache is reset before
                        ' GetLotRenban fills it, so no field of the previous lot stays behind.
                        m_MeisaiInput_LotNo.Initialize()

                        '日付・ロットNo入力エリアで入力したロットNoを基に
                        WW_RtnSW = GetLotRenban(PI_FirstRow, WW_Lot_No, m_MeisaiInput_LotNo, WW_ErrMsg)

                        '取得成功
                        If WW_RtnSW = 0 Then
                            '取得成功時の処理
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan,
                                                       m_SpdInfo.Fld(24).Retu, m_MeisaiInput_LotNo.LOT_NO, True)
                            ' Return code 0 path, one lot found: the looked-up lot number and
                            ' renban replace what was typed. Code 100 opens the lot picker. Any
                            ' other code only blanks the lot number cell and leaves the rest of
                            ' the row unchanged.
                            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan,
                                                     m_SpdInfo.Fld(25).Retu, m_MeisaiInput_LotNo.LOT_RENBAN, True)
                            ' Updated so that the shared write at the end puts the fetched renban
                            ' into Fld 25 instead of the value read on entry.
                            WW_Lot_Renban = CStr(m_MeisaiInput_LotNo.LOT_RENBAN)

                            ' The four dimensions go into Fld 7, 10, 13 and 16 before
                            ' SpdInput_On_Sunpou runs, because that handler gets only the row and
                            ' reads them from the sheet.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan,
                                                       m_SpdInfo.Fld(7).Retu, m_MeisaiInput_LotNo.SUNPOU_1, False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan,
                                                       m_SpdInfo.Fld(10).Retu, m_MeisaiInput_LotNo.SUNPOU_2, False)

                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan,
                                                       m_SpdInfo.Fld(13).Retu, m_MeisaiInput_LotNo.SUNPOU_3, False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan,
                                                       m_SpdInfo.Fld(16).Retu, m_MeisaiInput_LotNo.SUNPOU_4, False)

                            '入数の算出
                            SpdInput_On_Sunpou(PI_FirstRow, True, True)

                            '単位重量(数量)の算出
                            AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1,
                                             m_MeisaiInput_LotNo.SUNPOU_2,
                                             m_MeisaiInput_LotNo.SUNPOU_3,
                                             m_MeisaiInput_LotNo.SUNPOU_4,
                                             WW_Sunpou1,
                                             WW_Sunpou2,
                                             m_MeisaiInput_LotNo.LOT_RENBAN,
                                             WW_Keta_Kbn,
                                             WW_Com_Lot_Hsu,
                                             WW_Tan_Jur)


                            ' Fld 19 must hold the new unit weight before SpdInput_On_TaniJur
                            ' runs, since that handler reads it from the cell. WW_Tan_Jur is
                            ' passed to AutoCalc_TaniJur still holding the value the cell had on
                            ' entry.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan,
                                                     m_SpdInfo.Fld(19).Retu, WW_Tan_Jur, True)

                            '単位重量(数量)が変わるので、単位重量から変わる項目を再計算
                            SpdInput_On_TaniJur(PI_FirstRow, True)

                            '単価
                            If WW_TankaHoho = "K" Then
                                ' Method "K" takes the lot's JUR cost, any other method the SUR
                                ' cost. This matches the other two handlers, where "K" makes
                                ' weight (Fld 21) the purchase quantity. The price goes into Fld
                                ' 31 before SpdInput_On_Tanka reads it.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan,
                                                         m_SpdInfo.Fld(31).Retu, m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                            Else
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan,
                                                         m_SpdInfo.Fld(31).Retu, m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)
                            End If

                            '再計算
                            SpdInput_On_Tanka(PI_FirstRow, True)

                        ElseIf WW_RtnSW = 100 Then
                            ' 複数件ある場合は、ロット選択画面表示
                            WW_RtnSW = ShowLotZaikoBox(PI_FirstRow, True, m_MeisaiInput_LotNo)

                            '選択された場合のみ
                            If WW_RtnSW = 0 Then

                                '選択ロットのロットNo
                                With txtEditorStr_Cd
                                    ' In the picker path the chosen lot number goes into the
                                    ' txtEditorStr_Cd editor, flagged Modified, rather than
                                    ' straight into Fld 24. The flag stays set until
                                    ' CellUpdateFromEditor has run.
                                    .Text = m_MeisaiInput_LotNo.LOT_NO
                                    .Modified = True
                                End With

                                ' Same dimension copy as the single-lot path, taken from the lot
                                ' chosen in the picker.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan,
                                                           m_SpdInfo.Fld(7).Retu, m_MeisaiInput_LotNo.SUNPOU_1, False)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan,
                                                           m_SpdInfo.Fld(10).Retu, m_MeisaiInput_LotNo.SUNPOU_2, False)

                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan,
                                                           m_SpdInfo.Fld(13).Retu, m_MeisaiInput_LotNo.SUNPOU_3, False)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan,
                                                           m_SpdInfo.Fld(16).Retu, m_MeisaiInput_LotNo.SUNPOU_4, False)

                                '入数の算出
                                Call SpdInput_On_Sunpou(PI_FirstRow, True, True)

                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan,
                                                           m_SpdInfo.Fld(25).Retu, m_MeisaiInput_LotNo.LOT_RENBAN, True)

                                '再計算
                                AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4,
                                                WW_Sunpou1, WW_Sunpou2, m_MeisaiInput_LotNo.LOT_RENBAN, WW_Keta_Kbn, WW_Com_Lot_Hsu, WW_Tan_Jur)

                                ' The value written here is the one AutoCalc_TaniJur has just
                                ' computed for the picked lot.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan,
                                                             m_SpdInfo.Fld(19).Retu, WW_Tan_Jur, True)
                                '単位重量(数量)が変わるので、単位重量から変わる項目を再計算
                                SpdInput_On_TaniJur(PI_FirstRow, True)

                                '単価
                                If WW_TankaHoho = "K" Then
                                    ' Same cost choice as above: "K" takes the JUR cost, anything
                                    ' else the SUR cost.
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan,
                                                             m_SpdInfo.Fld(31).Retu, m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                                Else
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan,
                                                             m_SpdInfo.Fld(31).Retu, m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)
                                End If

                                ' Runs only after Fld 31 has the chosen lot's cost, because
                                ' SpdInput_On_Tanka reads the price from the sheet.
                                SpdInput_On_Tanka(PI_FirstRow, True)

                                '原価単価処理用
                                CellUpdateFromEditor(Nothing)

                                ' Cleared only after CellUpdateFromEditor(Nothing) has run, so
                                ' that call still sees the editor as modified.
                                txtEditorStr_Cd.Modified = False
                            End If
                        Else
                            '取得失敗の場合のみ
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan,
                                                                 m_SpdInfo.Fld(24).Retu, "", True)
                        End If
                    End If
                Else
                    'ロット番号(自動採番部)
                    If IsNumeric(WW_Lot_Renban) = False Then
                        ' For other hin kbn values no lookup happens. A blank or non-numeric
                        ' renban becomes the placeholder text, while a numeric one such as "3" is
                        ' kept as entered.
                        WW_Lot_Renban = "(自動採番)"
                    End If
                End If

                ' The shared final write to Fld 25 runs on every path that does not throw. It
                ' holds "" for a blank lot, the fetched renban after a single-lot hit, and
                ' otherwise the text read on entry or the placeholder.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan,
                                            .Fld(25).Retu, WW_Lot_Renban, False)
            End With

        Catch ex As Exception
            ' A StackTrace built here has this method as frame 0, so the message names this
            ' handler, not the helper in which the exception arose.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            ' The message is the exception text, a blank line, then the declaring type and the
            ' method name.
            WW_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod.ReflectedType.ToString + vbNewLine + sf.GetMethod.Name

        Finally

            ' Runs whether or not an exception occurred, so text left by GetLotRenban is also
            ' shown. Callers get no error indication.
            If WW_ErrMsg <> "" Then
                '異常メッセージ表示
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '入数
    Private Sub SpdInput_On_Insu(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Handler for a change to Insu (Fld 16). It recomputes the Fld 29 value with
        ' AutoCalc_SirNagasa and, when Fld 78 is nonzero, recomputes weight with AutoCalc_Jur. It
        ' then sets the purchase quantity (Fld 30) and amount (Fld 32), calls SpdInput_On_Kin and,
        ' if PI_RefreshTotal is True, RefreshTotal.
        Dim WW_ErrMsg As String = ""
        ' WW_Bin starts False and is only passed as the last argument of the Fld 21 write below.
        ' SpdInput_On_Jur runs only if WW_Bin is True afterwards.
        Dim WW_Bin As Boolean = False

        Dim WW_Kingaku_Tanka_Hoho As String
        Dim WW_Sir_Kosuu As Integer
        Dim WW_Kousei_Kbn As String
        Dim WW_Rei_Bunrui As String
        Dim WW_Kei_Nyuryoku_Kbn As Integer
        Dim WW_Lot_Kbn As Integer

        Dim WW_Suryo As Decimal
        Dim WW_Jur As Decimal
        Dim WW_Com_Sir_Soujur As Decimal
        Dim WW_Sir_Suryo As Decimal
        Dim WW_Tanka As Decimal
        Dim WW_Kin_Keisan As Decimal
        Dim WW_Insu As Decimal
        Dim WW_Tan_Jur As Decimal
        Dim WW_Sir_K_Suryo_Tan As Decimal
        Dim WW_Sir_Si_Suryo_Tan As Decimal
        Dim WW_Kei_Hos_Kbn As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim WW_Kei_Ten_Hos As FKDef.genmJurHsuFl = FKDef.genmJurHsuFl.MarumeJis


        Try
            With m_SpdInfo
                ' 入数
                WW_Sir_Kosuu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu)
                ' 構成区分
                WW_Kousei_Kbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                ' 例分類
                WW_Rei_Bunrui = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                ' 数量
                WW_Suryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                ' 重量
                WW_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                ' 金額単価方法
                WW_Kingaku_Tanka_Hoho = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)
                ' 単価
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)

                ' Any nonzero value in Fld 78 turns on recomputing the weight from unit weight and
                ' Insu. Zero leaves the weight as entered.
                WW_Kei_Hos_Kbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu), FKDef.genmJurKeiFl)
                ' This is the same cell that SpdInput_On_LotNo fills with SUNPOU_4 before calling
                ' SpdInput_On_Sunpou.
                WW_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                ' 単位重量
                WW_Tan_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)
                WW_Kei_Nyuryoku_Kbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(79).Dan, .Fld(79).Retu)
                WW_Sir_K_Suryo_Tan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(56).Dan, .Fld(56).Retu)
                WW_Sir_Si_Suryo_Tan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu)
                WW_Lot_Kbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu)
                ' The rounding setting from Fld 75 is used only by AutoCalc_Jur.
                WW_Kei_Ten_Hos = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu), FKDef.genmJurHsuFl)

                '単位仕長
                AutoCalc_SirNagasa(WW_Insu, WW_Suryo, WW_Com_Sir_Soujur)

                '単位重量が桁.小数の単位の場合
                If WW_Kei_Hos_Kbn <> 0 Then
                    '単位重量の算出
                    AutoCalc_Jur(WW_Kei_Hos_Kbn,
                                 WW_Tan_Jur,
                                 WW_Insu,
                                 WW_Suryo,
                                 WW_Kei_Ten_Hos,
                                 WW_Jur)
                End If

                '仕入金額
                AutoCalc_Kin(WW_Kingaku_Tanka_Hoho,
                             WW_Suryo,
                             WW_Jur,
                             WW_Tanka,
                             m_Sirsk.KNG_HSU_FL,
                             WW_Kin_Keisan)

                ' Written on every run, whatever Fld 78 holds, from the result of
                ' AutoCalc_SirNagasa.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan,
                                            .Fld(29).Retu, WW_Com_Sir_Soujur, False)

                ' Tests the same flag as the AutoCalc_Jur call, so the weight cell is overwritten
                ' only when the weight was recomputed.
                If WW_Kei_Hos_Kbn <> 0 Then

                    '単位重量
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan,
                                                 .Fld(21).Retu, WW_Jur, WW_Bin)

                    ' SpdInput_On_Jur re-reads the row, including the weight just written, and
                    ' gets this method's PI_RefreshTotal.
                    If WW_Bin = True Then
                        '単位重量から変わる項目を再計算
                        SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                    End If
                End If


                '仕入数量
                If WW_Kingaku_Tanka_Hoho = "K" Then
                    ' Example: with method "K", quantity 10 and weight 250, Fld 30 gets 250; with
                    ' any other method it gets 10. AutoCalc_Kin received the same method, quantity
                    ' and weight.
                    WW_Sir_Suryo = WW_Jur
                Else
                    WW_Sir_Suryo = WW_Suryo
                End If

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan,
                                             .Fld(30).Retu, WW_Sir_Suryo, False)

                ' The amount AutoCalc_Kin produced. It was computed after AutoCalc_Jur, so it uses
                ' whatever WW_Jur held after the weight step.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan,
                                             .Fld(32).Retu, WW_Kin_Keisan, False)


                ' Called with False, while this method decides separately, through
                ' PI_RefreshTotal, whether RefreshTotal runs.
                SpdInput_On_Kin(PI_FirstRow, False)

                '総重量
                If PI_RefreshTotal = True Then
                    ' Callers recalculating several rows can pass False and refresh the totals
                    ' once themselves.
                    RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            WW_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod.ReflectedType.ToString + vbNewLine + sf.GetMethod.Name

        Finally

            If WW_ErrMsg <> "" Then
                '異常メッセージ表示
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ' 単位重量
    Private Sub SpdInput_On_Jur(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Handler for a change to weight (Fld 21). It takes quantity, weight, method and price as
        ' they stand in the row and recomputes the purchase quantity and amount with AutoCalc_Kin,
        ' without touching the weight. SpdInput_On_Insu also calls it after writing a new weight.
        Dim WW_ErrMsg As String = ""

        Dim WW_Kingaku_Tanka_Hoho As String
        Dim WW_Suryo As Decimal
        Dim WW_Jur As Decimal
        Dim WW_Sir_Suryo As Decimal
        Dim WW_Tanka As Decimal
        Dim WW_Kin_Keisan As Decimal

        Dim WW_Kosuu As Integer
        Dim WW_Kousei_Kbn As String
        Dim WW_Rei_Bunrui As String
        Dim WW_Kin_Nyuryoku_Kbn As Integer
        Dim WW_Si_Suryo_Tan As Decimal
        Dim WW_K_Suryo_Tan As Decimal
        Dim WW_Com_Lot_Hsu As Integer

        Try
            With m_SpdInfo
                ' 入数
                WW_Kosuu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu)
                ' 構成区分
                WW_Kousei_Kbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)
                ' 例分類
                WW_Rei_Bunrui = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                ' 数量
                WW_Suryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                ' 重量
                WW_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                ' 金額単価方法
                WW_Kingaku_Tanka_Hoho = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu)
                ' 単価
                WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)

                WW_Kin_Nyuryoku_Kbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(79).Dan, .Fld(79).Retu)
                WW_Si_Suryo_Tan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(57).Dan, .Fld(57).Retu)
                WW_K_Suryo_Tan = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(62).Dan, .Fld(62).Retu)
                WW_Com_Lot_Hsu = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu)


                '仕入金額
                AutoCalc_Kin(WW_Kingaku_Tanka_Hoho,
                             WW_Suryo,
                             WW_Jur,
                             WW_Tanka,
                             m_Sirsk.KNG_HSU_FL,
                             WW_Kin_Keisan)

                ' Same rule as SpdInput_On_Insu: "K" takes weight as the purchase quantity, any
                ' other method takes the quantity. Example: "K" with weight 250 writes 250 to Fld
                ' 30.
                If WW_Kingaku_Tanka_Hoho = "K" Then
                    WW_Sir_Suryo = WW_Jur
                Else
                    WW_Sir_Suryo = WW_Suryo
                End If

                '仕入数量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan,
                                             .Fld(30).Retu, WW_Sir_Suryo, False)


                ' Written after the quantity. Like it, it is marked with False, and both are
                ' settled before SpdInput_On_Kin reads the row.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan,
                                             .Fld(32).Retu, WW_Kin_Keisan, False)

                ' Continues the chain with the amount now in Fld 32. RefreshTotal stays under this
                ' method's own flag.
                SpdInput_On_Kin(PI_FirstRow, False)

                '総重量
                If PI_RefreshTotal = True Then
                    RefreshTotal(PI_FirstRow)
                End If
            End With

        Catch ex As Exception
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            ' Frame 0 is this method, so the message names SpdInput_On_Jur even when the exception
            ' came from an AutoCalc helper.
            WW_ErrMsg = ex.Message + vbNewLine + vbNewLine + sf.GetMethod.ReflectedType.ToString + vbNewLine + sf.GetMethod.Name

        Finally

            ' Shown once per failed run. Callers such as SpdInput_On_Insu carry on afterwards with
            ' their own writes.
            If WW_ErrMsg <> "" Then
                '異常メッセージ表示
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

End Class
