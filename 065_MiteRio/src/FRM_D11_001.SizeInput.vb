' Recalculates one sales detail entry in the spd1_Main grid after its dimensions, unit weight or
' pieces-per-unit change. Every method reads cells at PI_FirstRow plus a field's Dan offset, in
' the field's Retu column, from m_SpdInfo.Fld(n), computes values with the AutoCalc_* helpers and
' FK08.GetUriTnk, and writes the results back. The recalculations then cascade: SpdInput_On_Sunpou
' calls SpdInput_On_TaniJur, which calls SpdInput_On_Jur when the weight really changed, and
' SpdInput_On_Sunpou finally sets the price and calls SpdInput_On_Tanka. SpdInput_On_Insu rebuilds
' length, weight, shipping flag, price, cost and amount, then calls SpdInput_On_Genka,
' SpdInput_On_Kin and RefreshTotal. Each method catches its own exceptions and shows them in a
' message box. A failing nested call therefore does not stop its caller.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "寸法更新処理"
    ''' <summary>
    ''' 売上明細 寸法更新処理
    ''' </summary>
    ''' <param name="PI_FirstRow">GetFirstRow_As_RowColを返す値（必要行の先頭行）</param>
    ''' <param name="PI_RefreshTotal">再表示区分</param>
    ''' <param name="PI_RefreshNagasa">長さ再計算区分</param>
    ''' <param name="PI_LOT_Clear">LOT消去区分</param>
    Private Sub SpdInput_On_Sunpou(ByVal PI_FirstRow As Integer _
                                   , Optional ByVal PI_RefreshTotal As Boolean = True _
                                   , Optional ByVal PI_RefreshNagasa As Boolean = False _
                                   , Optional ByVal PI_LOT_Clear As Boolean = True)

        ' Caption of the error message box shown in the Finally block.
        Const C_TITLE As String = FRM_D11_001.C_GAMEN_NAME


        ' ***** 初期値設定 *****

        Dim sMsg As String = ""
        Dim bChg As Boolean = False


        ' ***** 変数宣言 *****

        Dim nSURYO_1 As Decimal
        Dim nSURYO_2 As Decimal
        Dim nGENSAN_SURYO As Decimal
        Dim nTANI_IRISU As Decimal
        Dim nNAGASAKEY As Decimal
        Dim nJURLS As Decimal
        Dim nJUR As Decimal
        Dim nTANKA As Decimal
        ' Read from hidden cell Fld(83). Anything other than NotNeed enables both the unit weight
        ' recalculation and the write-back of Fld(24) below.
        Dim sCTaniJurKeiFl As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim nSURYO_1LS As Decimal
        Dim nSURYO_2LS As Decimal
        Dim nNAGASA As Decimal
        Dim sDENKU_CD1 As String
        Dim sDENKU_CD2 As String
        Dim sDENKU_CD As String = ""
        Dim sHIN_CD As String = ""


        ' An exception here only becomes a message in Finally. Cells already written before the
        ' failure keep their new values.
        Try

            Dim sIrisuKbn As String
            Dim cCutTnkKbn As FKDef.genmCutTnkKbn
            Dim nGENSIRETNK As Decimal
            Dim nLotFl As FKDef.genmLotFl
            Dim nLOT_KBN As Integer

            ' ***** 画面から数量関連を設定 *****
            ' 画面から必要な項目を取得する

            'データ区分
            sDENKU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)

            ' Position of this entry's data kind code in m_DenkuUri. At the end its TANKA_FUGO
            ' fixes the sign of the selling price.
            Dim n_idx As Integer = FK07.FK07_GetDenkuIdx(m_DenkuUri, sDENKU_CD)

            '品目コード
            sHIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)

            '数量１
            nSURYO_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)

            '数量２
            nSURYO_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)

            ' Read from Fld(18). It is used only as an input to AutoCalc_TaniJur.
            nGENSAN_SURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)

            '単位入数
            nTANI_IRISU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)

            '入数区分
            sIrisuKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu)

            '単位重量
            nJUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)


            '重量計算区分（見えないセル）
            sCTaniJurKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(83).Dan, m_SpdInfo.Fld(83).Retu), FKDef.genmJurKeiFl)

            '（見えないセル）
            nNAGASAKEY = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(81).Dan, m_SpdInfo.Fld(81).Retu)

            '（見えないセル）
            nJURLS = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(82).Dan, m_SpdInfo.Fld(82).Retu)


            '数量(見えないセル)
            nSURYO_1LS = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)

            '数量（見えないセル）
            nSURYO_2LS = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)

            '長さ
            nNAGASA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)

            ' Fld(79) and Fld(80) are passed only to FK08.GetUriTnk as part of the price lookup
            ' key.
            sDENKU_CD1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(79).Dan, m_SpdInfo.Fld(79).Retu)

            sDENKU_CD2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(80).Dan, m_SpdInfo.Fld(80).Retu)

            '切捨て単価区分
            cCutTnkKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu), FKDef.genmCutTnkKbn)

            ' Fld(48) is used only by AutoCalc_TankaUti when the target's tax processing is
            ' DenUti.
            nGENSIRETNK = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)

            'LOT区分
            nLOT_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu)

            'ロット区分
            nLotFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(77).Dan, m_SpdInfo.Fld(77).Retu), FKDef.genmLotFl)

            ' ***** 重量計算区分による処理 *****

            If sCTaniJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then
                '単位重量の再計算は重量計算区分による

                Call AutoCalc_TaniJur(nSURYO_1, nSURYO_2 _
                                       , nGENSAN_SURYO, nTANI_IRISU, nNAGASAKEY, nJURLS _
                                       , nLOT_KBN, sCTaniJurKeiFl, nLotFl, nJUR)
            End If


            ' ***** LOTへの処理 *****

            If PI_LOT_Clear = True Then
                'LOT消去区分＝Trueの時、クリアする

                'LOT
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, "", bChg)

                'LOT区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu, "", bChg)

            End If


            ' ***** 長さの計算 *****

            If PI_RefreshNagasa = True Then
                '長さの再計算が必要な時だけ行う
                Call AutoCalc_UriNagasa(nTANI_IRISU, nSURYO_1LS, nNAGASA)
            End If


            ' ***** 単位重量、長さを反映 *****

            '単位重量
            If sCTaniJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then
                ' The unit weight is written back only when recalculation is enabled, so a NotNeed
                ' entry keeps the unit weight the user typed. SpdInput_On_TaniJur reads Fld(24)
                ' from the grid, so this write must come first.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, nJUR, True)

                ' SpdInput_On_TaniJur may rewrite the weight in Fld(26). That is why nSURYO_2LS is
                ' read again from Fld(26) after this call, so the price lookup uses the new
                ' weight.
                Call SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)
            End If

            '長さ
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, nNAGASA, False)

            '数量（見えないセル）
            nSURYO_2LS = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)


            ' The selling price is looked up only for these four data kind codes. For any other
            ' code the price already in Fld(35) is kept.
            If sDENKU_CD = "510" OrElse sDENKU_CD = "520" _
                OrElse sDENKU_CD = "511" OrElse sDENKU_CD = "521" Then
                '売上単価
                Dim emSrc As FK08.FK08GetUriTnk_SourceTable = FK08.FK08GetUriTnk_SourceTable.None
                ' The return code and emSrc are not checked here, so nTANKA is used as the call
                ' leaves it. SpdInput_On_Insu, by contrast, accepts a looked-up price only on a 0
                ' result from the SurTnk source.
                Call FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, sHIN_CD, nSURYO_1, nSURYO_2, nTANI_IRISU _
                                    , sIrisuKbn, sDENKU_CD1, sDENKU_CD2 _
                                    , txtDenYmd.Text.Trim, nSURYO_1LS, nSURYO_2LS, cCutTnkKbn, nTANKA, emSrc, FKDef.genmKakerituYouhi.Need)

                ' For DenUti the looked-up price is converted in place by AutoCalc_TankaUti, using
                ' the value from Fld(48) and the customer's rounding flag m_Toksk.KNG_HSU_FL.
                If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    '伝票転嫁の時

                    '売上単価
                    Call AutoCalc_TankaUti(nTANKA, nGENSIRETNK, m_Toksk.KNG_HSU_FL, nTANKA)

                End If

            Else
                ' For other data kind codes the existing price in Fld(35) is re-read, so the sign
                ' step below still applies to it.
                nTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu)
            End If

            ' The price's sign comes only from the data kind. For example, 120 or -120 with
            ' TANKA_FUGO -1 both become -120, and with TANKA_FUGO 1 both become 120.
            nTANKA = System.Math.Abs(nTANKA) * m_DenkuUri(n_idx).TANKA_FUGO

            '売上単価
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, nTANKA, False)
            ' SpdInput_On_Tanka always gets True as its second argument, whatever PI_RefreshTotal
            ' was.
            Call SpdInput_On_Tanka(PI_FirstRow, True)


        Catch ex As Exception

            ' Frame 0 is this method itself, so the message names this class and method.
            Dim sw As System.Diagnostics.StackFrame
            sw = New System.Diagnostics.StackTrace().GetFrame(0)

            sMsg = ex.Message & vbNewLine & vbNewLine &
                   sw.GetMethod.ReflectedType.ToString() & vbNewLine & sw.GetMethod.Name

        Finally

            'エラーがあればメッセージを出す
            If sMsg <> "" Then
                ' The exception is not rethrown. The caller carries on after the message box
                ' closes.
                MessageBox.Show(sMsg, C_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region

#Region "重量更新処理"
    ''' <summary>
    ''' 単位重量更新処理
    ''' </summary>
    ''' <param name="PI_FirstRow">GetFirstRow_As_RowColを返す値（必要行の先頭行）</param>
    ''' <param name="PI_RefreshTotal">再表示区分</param>
    Private Sub SpdInput_On_TaniJur(ByVal PI_FirstRow As Integer _
                                    , Optional ByVal PI_RefreshTotal As Boolean = True)


        ' ***** 初期値設定 *****

        Const C_TITLE As String = FRM_D11_001.C_GAMEN_NAME

        ' Holds the text shown in Finally. It stays empty when no exception occurs.
        Dim sMsg As String = ""
        ' Set by SetCellValue_Decimal to tell whether the recalculated weight differs from the
        ' cell's value.
        Dim bChg As Boolean = False


        ' ***** 変数宣言 *****

        Dim nSURYO As Decimal    '数量
        ' Starts from the current Fld(26) value. When no recalculation is done it stays unchanged
        ' and is never written.
        Dim nJyur As Decimal    '重量  → 参照渡し
        Dim nTaniJur As Decimal    '単位重量
        Dim nTANI_IRISU As Decimal    '単位入数
        Dim sBT_JYURYO As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed    '重量計算区分
        ' This default is replaced by the hidden Fld(78) value before it is used.
        Dim sJyurHsuFl As FKDef.genmJurHsuFl = FKDef.genmJurHsuFl.MarumeJis


        ' Weight is recalculated from the hidden quantity Fld(25), unit weight Fld(24) and
        ' pieces-per-unit Fld(21), rounded according to Fld(78).
        Try


            ' ***** 重量計算用関数（AutoCalc_Jur）を呼ぶための項目の設定 *****

            ' 画面から必要な項目を取得する

            '数量（見えないセル）
            nSURYO = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
            '重量（見えないセル）
            nJyur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)
            '重量計算区分（見えないセル）
            sBT_JYURYO = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(83).Dan, m_SpdInfo.Fld(83).Retu), FKDef.genmJurKeiFl)
            '単位重量
            nTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)
            '単位入数
            nTANI_IRISU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
            '重量端数区分（見えないセル）
            sJyurHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(78).Dan, m_SpdInfo.Fld(78).Retu), FKDef.genmJurHsuFl)


            ' ***** 重量計算用関数の呼び出し・値の再設定 *****
            If sBT_JYURYO <> FKDef.genmJurKeiFl.NotNeed Then
                '重量の再計算が必要な時だけ行う
                Call AutoCalc_Jur(sBT_JYURYO, nTaniJur, nTANI_IRISU, nSURYO, sJyurHsuFl, nJyur)
            End If


            ' ***** 重量を反映 *****
            If sBT_JYURYO <> FKDef.genmJurKeiFl.NotNeed Then
                '重量の再計算が必要な時だけ行う
                '再計算値をセット（変更があった場合はbChgがTrueになる）
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, nJyur, bChg)
                ' SpdInput_On_Jur runs only when the weight value actually changed. This stops the
                ' cascade when a recalculation gives the same weight.
                If bChg = True Then
                    '重量が変更された時
                    Call SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                End If
            End If


        Catch ex As Exception

            Dim sw As System.Diagnostics.StackFrame
            sw = New System.Diagnostics.StackTrace().GetFrame(0)

            ' The message combines the exception text with this method's class and name.
            sMsg = ex.Message & vbNewLine & vbNewLine &
                   sw.GetMethod.ReflectedType.ToString() & vbNewLine & sw.GetMethod.Name

        Finally

            'エラーがあればメッセージを出す
            If sMsg <> "" Then
                ' Shown only on failure, and nothing is rethrown.
                MessageBox.Show(sMsg, C_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' 明細部 入数更新処理
    ''' </summary>
    ''' <param name="PI_FirstRow">GetFirstRow_As_RowColを返す値（必要行の先頭行）</param>
    ''' <param name="PI_RefreshTotal">再表示区分</param>
    Private Sub SpdInput_On_Insu(ByVal PI_FirstRow As Integer _
                                 , Optional ByVal PI_RefreshTotal As Boolean = True)


        ' ***** 初期値設定 *****

        Const C_TITLE As String = FRM_D11_001.C_GAMEN_NAME

        Dim sMsg As String = ""
        Dim bChg As Boolean = False


        ' ***** 変数宣言 *****
        Dim sDenpyoDFlag As String
        ' Item code from Fld(7). The price lookup runs only when it is not empty.
        Dim sHinCd As String
        Dim sGenkaIrisuKbn As String
        Dim sIrisuKbn As String
        ' Fld(45). When it is nonzero, only the shipping flag is maintained. When it is zero, only
        ' the price re-lookup can run, so the two blocks below never both act.
        Dim intZeiFl As Integer
        Dim emSyukkaFl As FKDef.genmSyukkaFl
        Dim emSyukkaFlNew As FKDef.genmSyukkaFl
        Dim dSuryo As Decimal
        Dim dJyuryo As Decimal
        Dim dNagasa As Decimal
        ' The quantity shown in Fld(32). It is either the weight or the count, depending on
        ' sIrisuKbn.
        Dim dHyojiSuryo As Decimal
        Dim dGenkaTanka As Decimal
        Dim dTanka As Decimal
        Dim dGenka As Decimal
        Dim dBaikaKin As Decimal
        Dim dGenkanSuryo As Decimal
        Dim decGensanTani As Decimal
        Dim dIrisu As Decimal
        Dim dTaniJur As Decimal
        ' Fld(58) and Fld(62) are the already-shipped and ordered quantities that the shipping
        ' flag compares against.
        Dim dSyukkaZumi As Decimal
        Dim dJyuchuSuryo As Decimal
        Dim emJurKeiFl As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim emJyurHsuFl As FKDef.genmJurHsuFl = FKDef.genmJurHsuFl.MarumeJis
        Dim sDENKU_CD1 As String = ""
        Dim sDENKU_CD2 As String = ""
        ' Cut-price class from Fld(1), passed to the price lookup.
        Dim emCutTnkKbn As FKDef.genmCutTnkKbn = FKDef.genmCutTnkKbn.None


        Try

            Dim decGenSireTnk As Decimal

            ' ***** 必要なデータを画面から取得 *****

            intZeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu)

            'データ区分
            sDenpyoDFlag = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)

            '品目コード
            sHinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)

            ' The same cell, Fld(12), that SpdInput_On_Sunpou reads as its first quantity. It is
            ' passed to GetUriTnk.
            dGenkanSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)

            ' The same cell, Fld(15), that SpdInput_On_Sunpou reads as its second quantity.
            decGensanTani = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)

            '単位入数
            dIrisu = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)

            '数量（見えないセル）
            dSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)

            '重量（見えないセル）
            dJyuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)

            ' Fld(27) drives the cost calculation, while Fld(28) (sIrisuKbn) drives the sales
            ' amount and the displayed quantity.
            sGenkaIrisuKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu)

            '原価単価
            dGenkaTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu)

            '入数区分
            sIrisuKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu)

            '売上単価
            dTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu)

            '重量計算区分（見えないセル）
            emJurKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(83).Dan, m_SpdInfo.Fld(83).Retu), FKDef.genmJurKeiFl)


            '単位重量
            dTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)

            '出荷区分（見えないセル）
            emSyukkaFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(84).Dan, m_SpdInfo.Fld(84).Retu), FKDef.genmSyukkaFl)


            '（見えないセル）
            dSyukkaZumi = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(58).Dan, m_SpdInfo.Fld(58).Retu)

            '（見えないセル）
            dJyuchuSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(62).Dan, m_SpdInfo.Fld(62).Retu)

            '（未使用）
            Call SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(69).Dan, m_SpdInfo.Fld(69).Retu)

            '重量端数区分（見えないセル）
            emJyurHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(78).Dan, m_SpdInfo.Fld(78).Retu), FKDef.genmJurHsuFl)

            '切捨て単価区分
            emCutTnkKbn = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu), FKDef.genmCutTnkKbn)

            sDENKU_CD1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(79).Dan, m_SpdInfo.Fld(79).Retu)

            sDENKU_CD2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(80).Dan, m_SpdInfo.Fld(80).Retu)

            ' Used only when a re-looked-up price is converted for DenUti.
            decGenSireTnk = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)

            ' ***** 長さの自動計算 *****

            Call AutoCalc_UriNagasa(dIrisu, dSuryo _
                                    , dNagasa)

            ' ***** 重量の自動計算 *****
            If emJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then
                ' Without recalculation, dJyuryo keeps the Fld(26) value for the cost and amount
                ' calculations below.
                Call AutoCalc_Jur(emJurKeiFl, dTaniJur _
                                  , dIrisu _
                                  , dSuryo, emJyurHsuFl, dJyuryo)
            End If

            ' ***** 出荷区分の設定 *****
            If intZeiFl <> 0 Then
                ' Full shipment when this quantity plus the quantity already shipped reaches the
                ' ordered quantity, or when no ordered quantity is recorded. For example, with 100
                ' ordered and 60 shipped, 40 gives All and 30 gives Itibu.
                If (dSuryo + dSyukkaZumi) >= dJyuchuSuryo OrElse dJyuchuSuryo = 0 Then
                    emSyukkaFlNew = FKDef.genmSyukkaFl.All

                Else
                    emSyukkaFlNew = FKDef.genmSyukkaFl.Itibu

                End If
                ' The cell is touched only when the flag changes. All is always written, but Itibu
                ' only when FK01.gkinoURI_AUTO_SYUKKAKBN is on.
                If emSyukkaFlNew <> emSyukkaFl Then
                    If FK01.gkinoURI_AUTO_SYUKKAKBN OrElse emSyukkaFlNew <> FKDef.genmSyukkaFl.Itibu Then
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(84).Dan, m_SpdInfo.Fld(84).Retu, CInt(emSyukkaFlNew), False)
                    End If
                End If
            End If

            ' The price is re-looked up only when the global setting is 2 or more and Fld(45) is
            ' zero.
            If FK01.gunyTOKHIN_TANKA_KBN >= 2 AndAlso intZeiFl = 0 Then

                ' These are the same four data kind codes for which SpdInput_On_Sunpou looks up a
                ' price.
                If sDenpyoDFlag = "510" OrElse sDenpyoDFlag = "520" OrElse sDenpyoDFlag = "511" OrElse sDenpyoDFlag = "521" Then

                    If sHinCd <> "" Then
                        '品目の入力がある場合

                        Dim nUriTnkRep As Decimal
                        ' The lookup result starts at zero. It is compared with the current price
                        ' only after a successful lookup.
                        nUriTnkRep = CDec(0)

                        Dim emSrc As FK08.FK08GetUriTnk_SourceTable = FK08.FK08GetUriTnk_SourceTable.None
                        ' The new price is taken only when the lookup returns 0, the price comes
                        ' from the SurTnk source, and it differs from the current Fld(35) price.
                        ' Otherwise nothing in Fld(35) changes.
                        If FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, sHinCd, dGenkanSuryo, decGensanTani _
                                                , dIrisu, sIrisuKbn, sDENKU_CD1, sDENKU_CD2 _
                                                , txtDenYmd.Text.Trim, dSuryo, dJyuryo, emCutTnkKbn, nUriTnkRep, emSrc, FKDef.genmKakerituYouhi.Need) = 0 _
                            AndAlso emSrc = FK08.FK08GetUriTnk_SourceTable.SurTnk _
                            AndAlso nUriTnkRep <> dTanka Then

                            ' No TANKA_FUGO sign is applied on this path, unlike in
                            ' SpdInput_On_Sunpou.
                            dTanka = nUriTnkRep

                            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                '伝票転嫁の時

                                '売上単価
                                Call AutoCalc_TankaUti(dTanka, decGenSireTnk, m_Toksk.KNG_HSU_FL, dTanka)

                            End If

                            ' SpdInput_On_Tanka is not called here. The sales amount is computed
                            ' below directly from dTanka.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, dTanka, _
                                                     False)

                        End If

                    End If
                End If
            End If

            '原価計算
            Call AutoCalc_Genka(sGenkaIrisuKbn, dSuryo _
                                , dJyuryo, dGenkaTanka, m_Toksk.KNG_HSU_FL, dGenka)

            '売上金額計算
            Call AutoCalc_Kin(sIrisuKbn, dSuryo _
                               , dJyuryo, dTanka, m_Toksk.KNG_HSU_FL, dBaikaKin)

            '長さを反映
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, dNagasa, False)

            ' The weight is written only when weight calculation is enabled. If the value changed,
            ' SpdInput_On_Jur cascades with the caller's refresh setting.
            If emJurKeiFl <> FKDef.genmJurKeiFl.NotNeed Then
                '重量を反映
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, dJyuryo, bChg)
                If bChg = True Then
                    Call SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                End If
            End If

            ' For input class "K" the displayed quantity is the weight. Any other class shows the
            ' count from Fld(25).
            If sIrisuKbn = "K" Then
                dHyojiSuryo = dJyuryo
            Else
                dHyojiSuryo = dSuryo
            End If

            '数量
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu, dHyojiSuryo, False)


            '原価
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, dGenka, False)
            ' Passing False defers the total refresh, so RefreshTotal runs at most once at the end
            ' of this method.
            Call SpdInput_On_Genka(PI_FirstRow, False)

            '売上金額
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, dBaikaKin, False)
            ' The amount is computed from dTanka, which may be the re-looked-up price. It is
            ' likewise written without refreshing totals.
            Call SpdInput_On_Kin(PI_FirstRow, False)

            If PI_RefreshTotal = True Then
                ' This single refresh covers the cost and amount changes made above.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim sw As System.Diagnostics.StackFrame
            sw = New System.Diagnostics.StackTrace().GetFrame(0)

            ' The message names this method so the box shows where the failure happened.
            sMsg = ex.Message & vbNewLine & vbNewLine &
                   sw.GetMethod.ReflectedType.ToString() & vbNewLine & sw.GetMethod.Name

        Finally

            'エラーがあればメッセージを出す
            If sMsg <> "" Then
                ' The error is reported but not rethrown, so the caller continues.
                MessageBox.Show(sMsg, C_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region

End Class
