' Recalculates one order line in the spread grid. Each handler reads the cells it needs from the
' block of rows that starts at PI_FirstRow, derives unit price, cost unit price, amount or cost
' amount through the AutoCalc helpers, and writes the results back with SpdComm. It then hands on
' to the next handler. Amount results go to SpdInput_On_Kin, and cost unit price results go to
' SpdInput_On_GenTanka, which in turn feeds SpdInput_On_Genka. A PI_RefreshTotal flag passed along
' this chain decides whether RefreshTotal runs, so inner calls can pass False and leave one
' refresh to the outer handler. Every handler catches its own exceptions and reports them in a
' message box titled C_GAMEN_NAME instead of rethrowing.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "定数・型定義"

#End Region

#Region "変数"

#End Region

#Region "スプレッド変更時処理"

    ''' <summary>
    ''' Rebuilds the line at PI_FirstRow in three steps. First it may refresh the unit price from
    ''' FK08.GetUriTnk. Then it recomputes cost amount and amount from the current cells and pushes
    ''' each result through its downstream handler with total refresh switched off. Finally it
    ''' refreshes totals once, and only when PI_RefreshTotal is True.
    ''' </summary>
    Private Sub SpdInput_On_Jur(ByVal PI_FirstRow As Integer,
                                Optional ByVal PI_RefreshTotal As Boolean = True)
        ' An empty msg means no error. The Finally block shows a message box only when the Catch
        ' has filled msg in.
        Dim msg As String = ""

        Dim CUT_TNK_KBN As FKDef.genmCutTnkKbn
        Dim DENKU_KBN As String
        Dim TOKHIN_CD As String

        Dim SURYO As Decimal
        Dim SURYO_HASU_SYOSAI As Decimal
        Dim GENKA_TANKA_KBN As String
        Dim TANKA_KBN As String

        Dim GENKA_TNK As Decimal
        Dim GENKA_KIN As Decimal
        Dim KINGAKU As Decimal
        Dim TANKA As Decimal
        Dim TANKA_SURYO As Decimal

        Dim ZEI_RITU As Decimal

        Dim L_B_KAKER_L As Decimal
        Dim L_B_KAKER_M As Decimal
        Dim L_B_KAKER_S As Decimal

        Dim CHUSI_NO As String = ""
        Dim CHUSI_EDA_NO As String = ""

        Try
            ' Each field sits at row PI_FirstRow plus that field's Dan offset, in column Retu. One
            ' line of the order therefore spans several grid rows that start at PI_FirstRow. Every
            ' read and write in this file uses this same addressing.
            CUT_TNK_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.CUT_KBN).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.CUT_KBN).Retu)
            DENKU_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Retu)
            TOKHIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.HIN_CD).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.HIN_CD).Retu)
            SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUR).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.SUR).Retu)
            SURYO_HASU_SYOSAI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JUR).Dan,
                                                             m_SpdInfo.Fld(SpreadFieldId.JUR).Retu)
            GENKA_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Dan,
                                                          m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Retu)
            GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu)
            TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA_KBN).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.TANKA_KBN).Retu)
            TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.TANKA).Retu)
            ZEI_RITU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Retu)

            L_B_KAKER_L = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_1).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_1).Retu)
            L_B_KAKER_M = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_2).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_2).Retu)
            L_B_KAKER_S = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_4).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_4).Retu)
            CHUSI_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_KOUSYU_CD).Dan,
                                                   m_SpdInfo.Fld(SpreadFieldId.Hin_KOUSYU_CD).Retu)
            CHUSI_EDA_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_KEIJOU_CD).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.Hin_KEIJOU_CD).Retu)

            ' The price lookup needs three conditions: gunyTOKHIN_TANKA_KBN is 2 or more, the
            ' DENKU_CD cell is "410" or "420", and HIN_CD is not blank. If any of them fails,
            ' TANKA keeps the value just read from the cell and flows unchanged into the amount
            ' calculation below.
            If (FK01.gunyTOKHIN_TANKA_KBN >= 2) Then
                '得意先品番で単価設定が見つかった場合は、画面上の単価を更新する
                '該当する単価が見つからなかった場合は更新なし
                Dim TekiTanka As Decimal
                Dim KariTankaKbn As FK08.FK08GetUriTnk_SourceTable

                If (DENKU_KBN = "410" OrElse DENKU_KBN = "420") Then
                    If (TOKHIN_CD <> "") Then
                        ' Both outputs are reset before the call, so the SurTnk and inequality
                        ' checks below act only on what this GetUriTnk call leaves in them.
                        TekiTanka = 0
                        KariTankaKbn = FK08.FK08GetUriTnk_SourceTable.None

                        ' A return value of 0 is treated as success. Any other return leaves TANKA
                        ' and the TANKA cell untouched.
                        If FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, TOKHIN_CD,
                                     L_B_KAKER_L, L_B_KAKER_M, L_B_KAKER_S,
                                     TANKA_KBN, CHUSI_NO, CHUSI_EDA_NO,
                                     txtDenYmd.Text.Trim, SURYO, SURYO_HASU_SYOSAI,
                                     CUT_TNK_KBN, TekiTanka, KariTankaKbn, FKDef.genmKakerituYouhi.Need) = 0 Then
                            'ソースが得意先品番単価の場合
                            If KariTankaKbn = FK08.FK08GetUriTnk_SourceTable.SurTnk Then
                                'かつ、単価に更新があった場合に再設定(不等価判定)
                                If TekiTanka <> TANKA Then
                                    ' The raw looked-up price replaces TANKA before any tax
                                    ' handling, so the inequality test above compares the
                                    ' looked-up price with the cell value as read.
                                    TANKA = TekiTanka
                                    '課税処理区分が伝票内税の場合
                                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                        ' TANKA is passed as both input and output. Under the
                                        ' DenUti tax mode the converted price overwrites the
                                        ' looked-up one, and that converted price is what gets
                                        ' written and used for the amount.
                                        AutoCalc_TankaUti(TANKA, ZEI_RITU,
                                                          m_Toksk.KNG_HSU_FL, TANKA)
                                    End If
                                    ' The TANKA cell is written only when the looked-up price
                                    ' differed. An equal price leaves the cell exactly as the user
                                    ' had it.
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA).Dan,
                                                                 m_SpdInfo.Fld(SpreadFieldId.TANKA).Retu,
                                                                 TANKA)
                                End If
                            End If
                        End If
                    End If
                End If
            End If


            '原価額、金額を計算
            AutoCalc_Genka(GENKA_TANKA_KBN, SURYO, SURYO_HASU_SYOSAI, GENKA_TNK,
                           m_Toksk.KNG_HSU_FL, GENKA_KIN)

            ' The amount uses TANKA after any refresh above, so a newly found price reaches KIN in
            ' the same pass.
            AutoCalc_Kin(TANKA_KBN, SURYO, SURYO_HASU_SYOSAI, TANKA,
                         m_Toksk.KNG_HSU_FL, KINGAKU)

            ' For example, with TANKA_KBN "K" the JUR cell value is taken; with any other value,
            ' including blank, the SUR cell value is taken.
            If (TANKA_KBN = "K") Then
                TANKA_SURYO = SURYO_HASU_SYOSAI
            Else
                TANKA_SURYO = SURYO
            End If


            ' GENKA must be written before SpdInput_On_Genka runs, because that handler reads
            ' GENKA back from the grid rather than taking it as an argument.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENKA).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GENKA).Retu,
                                         GENKA_KIN)

            ' False stops this inner call from refreshing totals. Otherwise totals could be
            ' recomputed once here and again at the end of this method.
            SpdInput_On_Genka(PI_FirstRow, False)

            ' KIN is written before SpdInput_On_Kin runs for the same row, matching the order used
            ' for GENKA above.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.KIN).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.KIN).Retu,
                                         KINGAKU)

            SpdInput_On_Kin(PI_FirstRow, False)

            If PI_RefreshTotal Then
                ' This is the single total refresh for the whole pass, skipped when the caller
                ' asked for no refresh.
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' A fresh StackTrace created inside the Catch has this method as frame 0. The message
            ' therefore gives the exception text followed by this class and method name. Cells
            ' written before the failure keep their new values.
            Dim currentStackFrame As New System.Diagnostics.StackTrace
            Dim currentMethodFrame As System.Diagnostics.StackFrame = currentStackFrame.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  currentMethodFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                  currentMethodFrame.GetMethod.Name

        Finally
            ' Finally also runs after an Exit Sub inside the Try. In that case msg is still empty
            ' and no box appears.
            If (msg <> "") Then
                MessageBox.Show(msg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the line's cost unit price from the SurGenTnk_Standard, JurGenTnk_Standard,
    ''' SurZaikoTnk and JurZaikoTnk cells, based on Hin_GENKA_HOU and G_TANKA_KBN. It applies the
    ''' slip type's sign, recomputes the cost amount and writes both. It continues into
    ''' SpdInput_On_Genka, with the caller's PI_RefreshTotal, only when the GENKA write sets
    ''' RecalcFlg.
    ''' </summary>
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer,
                                      Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim msg As String = ""
        ' RecalcFlg starts False and is read only after SetCellValue_Decimal has received it. The
        ' downstream step therefore runs only if that write turns it True.
        Dim RecalcFlg As Boolean = False

        Dim DENKU_KBN As String
        Dim GENKA_TANKA_KBN As String
        Dim DenkuIdx As Integer

        Dim SURYO As Decimal
        Dim SURYO_HASU_SYOSAI As Decimal
        Dim GENKA_TNK As Decimal
        Dim GENKA_KIN As Decimal

        ' This default is always overwritten by the Hin_GENKA_HOU cell read inside the Try.
        Dim GENKA_HOU As FKDef.genmGenkaHou = FKDef.genmGenkaHou.StandardCost

        Try
            Dim GENKA_TNK_STD As Decimal
            Dim GENKA_TNK_STD_K As Decimal
            Dim GENKA_TNK_ETC As Decimal
            Dim GENKA_TNK_ETC_K As Decimal

            DENKU_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Retu)
            ' DenkuIdx is looked up before the DENKU_CD check. It is used only to index m_DenkuJyu
            ' for the sign at the TANKA_FUGO step.
            DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, DENKU_KBN)

            SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUR).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.SUR).Retu)
            SURYO_HASU_SYOSAI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JUR).Dan,
                                                             m_SpdInfo.Fld(SpreadFieldId.JUR).Retu)

            GENKA_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Dan,
                                                          m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Retu)
            GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu)
            ' The integer cell is stored straight into the enum. Only the value 0 selects the
            ' standard-cost cells below; every other value selects the SurZaikoTnk and JurZaikoTnk
            ' cells.
            GENKA_HOU = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_GENKA_HOU).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.Hin_GENKA_HOU).Retu)
            GENKA_TNK_STD = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SurGenTnk_Standard).Dan,
                                                         m_SpdInfo.Fld(SpreadFieldId.SurGenTnk_Standard).Retu)
            GENKA_TNK_STD_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JurGenTnk_Standard).Dan,
                                                           m_SpdInfo.Fld(SpreadFieldId.JurGenTnk_Standard).Retu)
            GENKA_TNK_ETC = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SurZaikoTnk).Dan,
                                                         m_SpdInfo.Fld(SpreadFieldId.SurZaikoTnk).Retu)
            GENKA_TNK_ETC_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JurZaikoTnk).Dan,
                                                           m_SpdInfo.Fld(SpreadFieldId.JurZaikoTnk).Retu)

            ' For any DENKU_CD other than "410" or "420", the method leaves without writing any
            ' cell and without refreshing totals.
            If DENKU_KBN <> "410" AndAlso DENKU_KBN <> "420" Then
                Exit Sub
            End If

            ' For example, GENKA_HOU 0 with G_TANKA_KBN "K" takes JurGenTnk_Standard, while
            ' GENKA_HOU 1 with a blank G_TANKA_KBN takes SurZaikoTnk.
            If GENKA_HOU = 0 Then
                If GENKA_TANKA_KBN = "K" Then
                    GENKA_TNK = GENKA_TNK_STD_K
                Else
                    GENKA_TNK = GENKA_TNK_STD
                End If

            Else
                If GENKA_TANKA_KBN = "K" Then
                    GENKA_TNK = GENKA_TNK_ETC_K
                Else
                    GENKA_TNK = GENKA_TNK_ETC
                End If

            End If

            ' The stored sign is discarded and the slip type's TANKA_FUGO is applied. A stored
            ' -150 with TANKA_FUGO 1 becomes 150, and a stored 150 with TANKA_FUGO -1 becomes
            ' -150.
            GENKA_TNK = Math.Abs(GENKA_TNK) * m_DenkuJyu(DenkuIdx).TANKA_FUGO

            ' The cost amount is computed from the signed unit price, so it carries the same sign.
            AutoCalc_Genka(GENKA_TANKA_KBN, SURYO, SURYO_HASU_SYOSAI, GENKA_TNK,
                           m_Toksk.KNG_HSU_FL, GENKA_KIN)

            ' GENTANKA is written whether or not the cost amount changes, so the chosen price
            ' always replaces what was in the cell.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu,
                                         GENKA_TNK)

            ' This overload receives RecalcFlg, and the flag is tested right after to decide
            ' whether the downstream handler runs.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENKA).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GENKA).Retu,
                                         GENKA_KIN,
                                         RecalcFlg)
            If RecalcFlg Then
                ' The caller's PI_RefreshTotal is passed on, so total refresh happens in
                ' SpdInput_On_Genka or not at all.
                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim currentStackFrame As New System.Diagnostics.StackTrace
            Dim currentMethodFrame As System.Diagnostics.StackFrame = currentStackFrame.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  currentMethodFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                  currentMethodFrame.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the cost amount from the SUR, JUR, G_TANKA_KBN and GENTANKA cells as they now
    ''' stand in the grid. Callers must therefore write GENTANKA before calling it, as
    ''' SpdInput_On_CutKbn does.
    ''' </summary>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Integer,
                                     Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim msg As String = ""
        Dim RecalcFlg As Boolean = False

        Dim GENKA_TANKA_KBN As String

        Dim SURYO As Decimal
        Dim SURYO_HASU_SYOSAI As Decimal
        Dim GENKA_TNK As Decimal
        Dim GENKA_KIN As Decimal

        Try

            SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUR).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.SUR).Retu)
            SURYO_HASU_SYOSAI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JUR).Dan,
                                                             m_SpdInfo.Fld(SpreadFieldId.JUR).Retu)
            GENKA_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Dan,
                                                          m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Retu)
            GENKA_TNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu)

            ' AutoCalc_Genka writes its result into GENKA_KIN, using the rounding setting
            ' m_Toksk.KNG_HSU_FL.
            AutoCalc_Genka(GENKA_TANKA_KBN, SURYO, SURYO_HASU_SYOSAI, GENKA_TNK,
                           m_Toksk.KNG_HSU_FL, GENKA_KIN)

            ' RecalcFlg comes back from this write, and the check below uses it to decide whether
            ' SpdInput_On_Genka runs.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENKA).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GENKA).Retu,
                                         GENKA_KIN,
                                         RecalcFlg)
            If RecalcFlg Then
                ' When RecalcFlg stays False, this handler never refreshes totals, even if
                ' PI_RefreshTotal is True.
                SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim currentStackFrame As New System.Diagnostics.StackTrace
            Dim currentMethodFrame As System.Diagnostics.StackFrame = currentStackFrame.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  currentMethodFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                  currentMethodFrame.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Copies the GENKA cell into GEN_ZEIOFF and writes 0 into GEN_ZEI. It then refreshes totals
    ''' when PI_RefreshTotal is True. Because it reads GENKA from the grid, callers write that cell
    ''' first.
    ''' </summary>
    Private Sub SpdInput_On_Genka(ByVal PI_FirstRow As Integer,
                                  Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim msg As String = ""

        Try
            Dim GENKA_KIN As Decimal
            Dim ZEI_RITU As Integer
            Dim CHUSI_TNK As Decimal
            Dim CHUSI_TNK_SUB As Decimal

            GENKA_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENKA).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.GENKA).Retu)
            ZEI_RITU = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Retu)

            ' The cost amount goes into GEN_ZEIOFF unchanged. For example, a GENKA of 1200 gives
            ' GEN_ZEIOFF 1200 and GEN_ZEI 0.
            CHUSI_TNK = GENKA_KIN
            CHUSI_TNK_SUB = 0

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GEN_ZEIOFF).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GEN_ZEIOFF).Retu,
                                         CHUSI_TNK)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GEN_ZEI).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.GEN_ZEI).Retu,
                                         CHUSI_TNK_SUB)

            If PI_RefreshTotal Then
                ' This is the point where SpdInput_On_GenTanka and SpdInput_On_GTankaKbn chains
                ' end up refreshing totals.
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim currentStackFrame As New System.Diagnostics.StackTrace
            Dim currentMethodFrame As System.Diagnostics.StackFrame = currentStackFrame.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  currentMethodFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                  currentMethodFrame.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Re-prices the line and then resets its cost side. When PI_GetTanka is True, it fetches TANKA
    ''' from FK08.GetUriTnk, applies the slip sign and tax mode, and recomputes and writes the
    ''' amount. It then sets GENTANKA, to 0 for CutOnly or otherwise to the selected cost unit
    ''' price, and recomputes the cost through SpdInput_On_GenTanka.
    ''' </summary>
    Private Sub SpdInput_On_CutKbn(ByVal PI_FirstRow As Integer, _
                                   Optional ByVal PI_GetTanka As Boolean = True, _
                                   Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim msg As String = ""
        Dim RecalcFlg As Boolean = False

        Dim DENKU_KBN As String
        Dim TOKHIN_CD As String
        Dim TANKA_KBN As String
        Dim DenkuIdx As Integer

        Dim SURYO As Decimal
        Dim SURYO_HASU_SYOSAI As Decimal
        Dim TANKA_SURYO As Decimal
        Dim TANKA As Decimal
        Dim KINGAKU As Decimal
        Dim ZEI_RITU As Decimal

        Dim L_B_KAKER_L As Decimal
        Dim L_B_KAKER_M As Decimal
        Dim L_B_KAKER_S As Decimal

        Dim CHUSI_NO As String = ""
        Dim CHUSI_EDA_NO As String = ""

        Try
            Dim CUT_TNK_KBN As FKDef.genmCutTnkKbn
            Dim GENKA_HOU As FKDef.genmGenkaHou
            Dim GENKA_TANKA_KBN As String

            Dim GENKA_TNK_STD_K As Decimal
            Dim GENKA_TNK_STD As Decimal
            Dim GENKA_TNK_ETC_K As Decimal
            Dim GENKA_TNK_ETC As Decimal
            Dim GENKA_TNK As Decimal

            CUT_TNK_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.CUT_KBN).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.CUT_KBN).Retu)

            DENKU_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.DENKU_CD).Retu)
            ' The index into m_DenkuJyu is used twice: for the sign of TANKA and for the sign of
            ' GENTANKA.
            DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, DENKU_KBN)

            TOKHIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.HIN_CD).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.HIN_CD).Retu)

            SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUR).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.SUR).Retu)
            SURYO_HASU_SYOSAI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JUR).Dan,
                                                             m_SpdInfo.Fld(SpreadFieldId.JUR).Retu)
            TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA_KBN).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.TANKA_KBN).Retu)
            TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA).Dan,
                                                 m_SpdInfo.Fld(SpreadFieldId.TANKA).Retu)

            ZEI_RITU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Dan,
                                                    m_SpdInfo.Fld(SpreadFieldId.ZEIRIT).Retu)

            L_B_KAKER_L = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_1).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_1).Retu)
            L_B_KAKER_M = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_2).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_2).Retu)
            L_B_KAKER_S = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SUNPOU_4).Dan,
                                                       m_SpdInfo.Fld(SpreadFieldId.SUNPOU_4).Retu)

            CHUSI_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_KOUSYU_CD).Dan, m_SpdInfo.Fld(SpreadFieldId.Hin_KOUSYU_CD).Retu)
            CHUSI_EDA_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_KEIJOU_CD).Dan, m_SpdInfo.Fld(SpreadFieldId.Hin_KEIJOU_CD).Retu)

            GENKA_HOU = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.Hin_GENKA_HOU).Dan,
                                                     m_SpdInfo.Fld(SpreadFieldId.Hin_GENKA_HOU).Retu)

            GENKA_TANKA_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Dan,
                                                          m_SpdInfo.Fld(SpreadFieldId.G_TANKA_KBN).Retu)

            GENKA_TNK_STD = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SurGenTnk_Standard).Dan,
                                                         m_SpdInfo.Fld(SpreadFieldId.SurGenTnk_Standard).Retu)
            GENKA_TNK_STD_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JurGenTnk_Standard).Dan,
                                                           m_SpdInfo.Fld(SpreadFieldId.JurGenTnk_Standard).Retu)
            GENKA_TNK_ETC = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.SurZaikoTnk).Dan,
                                                         m_SpdInfo.Fld(SpreadFieldId.SurZaikoTnk).Retu)
            GENKA_TNK_ETC_K = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.JurZaikoTnk).Dan,
                                                           m_SpdInfo.Fld(SpreadFieldId.JurZaikoTnk).Retu)
            ' When PI_GetTanka is False, TANKA keeps the cell value and only the amount and cost
            ' steps run. The GetUriTnk return value is not checked here, unlike in
            ' SpdInput_On_Jur, so TANKA is used as it stands after the call.
            If PI_GetTanka Then
                '単価計算
                FK08.GetUriTnk(m_FK08UriTnkArg,
                          txtNounyuCd.Text, TOKHIN_CD,
                          L_B_KAKER_L, L_B_KAKER_M, L_B_KAKER_S,
                          TANKA_KBN, CHUSI_NO, CHUSI_EDA_NO,
                          txtDenYmd.Text.Trim, SURYO, SURYO_HASU_SYOSAI,
                          CUT_TNK_KBN, TANKA, FK08.FK08GetUriTnk_SourceTable.None, FKDef.genmKakerituYouhi.Need)

                ' The sign is applied before tax conversion. A fetched 200 with TANKA_FUGO -1
                ' becomes -200, and -200 is what AutoCalc_TankaUti receives.
                TANKA = Math.Abs(TANKA) * m_DenkuJyu(DenkuIdx).TANKA_FUGO

                ' Only under the DenUti tax mode is TANKA converted in place, with the same value
                ' passed as input and output.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    AutoCalc_TankaUti(TANKA, ZEI_RITU,
                                      m_Toksk.KNG_HSU_FL, TANKA)
                End If

            End If
            '金額計算
            AutoCalc_Kin(TANKA_KBN, SURYO, SURYO_HASU_SYOSAI, TANKA,
                         m_Toksk.KNG_HSU_FL, KINGAKU)

            ' As in SpdInput_On_Jur, TANKA_KBN "K" takes the JUR cell value and anything else
            ' takes the SUR cell value.
            If (TANKA_KBN = "K") Then
                TANKA_SURYO = SURYO_HASU_SYOSAI
            Else
                TANKA_SURYO = SURYO
            End If


            ' TANKA is written unconditionally, so with PI_GetTanka False the cell is simply
            ' rewritten with its own value.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.TANKA).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.TANKA).Retu,
                                         TANKA)

            ' RecalcFlg from this KIN write decides whether SpdInput_On_Kin runs. That call
            ' receives the caller's PI_RefreshTotal.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.KIN).Dan,
                                         m_SpdInfo.Fld(SpreadFieldId.KIN).Retu,
                                         KINGAKU,
                                         RecalcFlg)
            If RecalcFlg Then
                SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

            ' The amount is finished before the cost is handled, so KIN is already settled when
            ' the cost chain refreshes totals.
            If CUT_TNK_KBN = FKDef.genmCutTnkKbn.CutOnly Then
                '原価方法に依らず0が入る
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                             m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu,
                                             0,
                                             RecalcFlg)
                ' True is passed regardless of PI_RefreshTotal. If GenTanka's write changes GENKA,
                ' SpdInput_On_Genka then refreshes totals.
                SpdInput_On_GenTanka(PI_FirstRow, True)
            Else
                ' This uses the same cell choice as SpdInput_On_GTankaKbn, but without that
                ' method's "410"/"420" early exit, so every slip type gets a cost unit price here.
                If GENKA_HOU = 0 Then
                    '原価単価区分によって原価単価をセット
                    If GENKA_TANKA_KBN = "K" Then
                        GENKA_TNK = GENKA_TNK_STD_K
                    Else
                        GENKA_TNK = GENKA_TNK_STD
                    End If
                Else
                    If GENKA_TANKA_KBN = "K" Then
                        GENKA_TNK = GENKA_TNK_ETC_K
                    Else
                        GENKA_TNK = GENKA_TNK_ETC
                    End If
                End If

                ' For example, a stored -80 with TANKA_FUGO 1 gives 80, matching the sign given to
                ' TANKA above.
                GENKA_TNK = Math.Abs(GENKA_TNK) * m_DenkuJyu(DenkuIdx).TANKA_FUGO

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Dan,
                                             m_SpdInfo.Fld(SpreadFieldId.GENTANKA).Retu,
                                             GENKA_TNK)

                ' GENTANKA is written just before this call because SpdInput_On_GenTanka reads it
                ' from the grid.
                SpdInput_On_GenTanka(PI_FirstRow, True)
            End If

        Catch ex As Exception
            ' Any exception stops the remaining steps. Cells already written, such as TANKA or
            ' KIN, keep their new values, and the error appears in the Finally block's message
            ' box.
            Dim currentStackFrame As New System.Diagnostics.StackTrace
            Dim currentMethodFrame As System.Diagnostics.StackFrame = currentStackFrame.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  currentMethodFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                  currentMethodFrame.GetMethod.Name

        Finally
            If (msg <> "") Then
                MessageBox.Show(msg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

End Class
