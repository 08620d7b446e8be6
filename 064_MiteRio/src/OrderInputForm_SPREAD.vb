' Recalculates a detail row of the order-entry grid spd1_Main after a dimension, unit-weight or
' count cell is edited, then writes the results back to the row's cells. Each cell is found as the
' row's first line plus m_SpdInfo.Fld(n).Dan, in column m_SpdInfo.Fld(n).Retu. After writing, each
' handler hands off to the next: SpdInput_On_Sunpou calls SpdInput_On_TaniJur and
' SpdInput_On_Tanka, SpdInput_On_TaniJur may call SpdInput_On_Jur, and SpdInput_On_Insu calls
' SpdInput_On_Jur, SpdInput_On_Genka, SpdInput_On_Kin and RefreshTotal. Prices come from
' FK08.GetUriTnk only for slip codes "410" and "420", and the price sign comes from the slip-type
' table m_DenkuJyu. No exception leaves these methods: each one is caught and shown as a warning
' box, and the caller then carries on.
Option Strict Off
Option Explicit On

Imports MiteRio.FKDef

Partial Public Class OrderInputForm
    Inherits MiteRio.FRM_COM01_001

    '   //=== システム定数 ===================================================================
    '   //=== スプレッド情報構造体 ==========================================================
    '<---------- #1452 Mod Start 2016/09/20 ---------->
    '<---------- #1452 Mod End 2016/09/20 ------------>

    Private Sub SpdInput_On_Sunpou(ByVal PI_FirstRow As Integer,
                                   Optional ByVal PI_RefreshTotal As Boolean = True,
                                   Optional ByVal PI_RefreshNagasa As Boolean = False)

        '   //【 機能 】寸法行の項目を入力した時の処理
        'PI_FirstRow
        '<PARAM name="PI_FirstRow">対象行</param>
        'PI_RefreshTotal
        '<PARAM name="PI_RefreshTotal">スプレッドのフッターを再表示するか</param>
        'PI_RefreshNagasa
        '<PARAM name="PI_RefreshNagasa">寸法項目から長さを再計算するか</param>

        Dim WW_Err_Sw As String = "" '   //エラーＳＷ
        ' Holds the selling price that ends up in Fld(34). It comes from FK08.GetUriTnk for slip
        ' codes "410" and "420", or from the cell itself otherwise, and is then signed by
        ' TANKA_FUGO.
        Dim WW_UriKin As Decimal '   //売上金額
        Dim WW_DenkuCD As String = "" '   //伝区コード

        '   ＊＊＊ 項目定義 ＊＊＊
        'IN     JYOUSYA_CD        //存在場所ｺｰﾄﾞ
        'IN     BIN_CD            //便ｺｰﾄﾞ             #1345
        'IN     SEIHIN_CD         //商品ｺｰﾄﾞ
        'IN     TOKUISAKI_HINBAN  //得意先品番
        'IN     HEAT_NO           //ﾍｯﾄNO
        'IN     JYUTYUSU          //受注数
        'IN     KEIJYOSU          //予備ﾌｨｰﾙﾄﾞ
        'IN     DAN_U_JYUR        //段当り重量
        'IN     KIZAI_CD          //規材コード
        'IN     TANI_JYUR         //単位重量
        'IN     URIAGE_KIN        //売上金額
        'OUT    F_GENKA           //原価単価
        'IN     SIYO_INSU         //仕様員数

        Try

            '   //寸法行の項目を入力した時の処理
            Dim WW_CUT_TNK_KBN As genmCutTnkKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu)
            WW_DenkuCD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)
            ' This index into m_DenkuJyu is used only at the end of the method, to pick the
            ' TANKA_FUGO sign for the row's slip code.
            Dim lngJyuren As Integer = FK07.FK07_GetDenkuIdx(m_DenkuJyu, WW_DenkuCD)
            '<-------------------- #1450 Mod Start 2016/09/23 -------------------->
            Dim WW_BIN_CD As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            '<-------------------- #1450 Mod End 2016/09/23 ---------------------->
            Dim W_HEAT_NO As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            ' Everything up to Fld(74) is read into locals before anything is written, so the
            ' calculations below see the row as it was when the edit arrived.
            Dim WW_KIZAI_CD As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            Dim W_JYUTYUSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
            Dim W_KEIJYOSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
            Dim WW_KEIJYOU_HOHOU As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu)
            Dim WW_URIAGE_TANKA As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu)
            Dim WW_KIRISU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(75).Dan, m_SpdInfo.Fld(75).Retu)
            Dim WW_HATYU_TANI_KIRISU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(76).Dan, m_SpdInfo.Fld(76).Retu)

            Dim WW_TANKA_UTI_TEKI As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu)

            Dim W_DAN_U_JYUR As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
            Dim W_URIAGE_KIN As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
            Dim WW_SIYO_INSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)
            Dim WW_TAN_ONOFF As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(72).Dan, m_SpdInfo.Fld(72).Retu)
            Dim WW_URITAN_ONOFF As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(73).Dan, m_SpdInfo.Fld(73).Retu)
            Dim WW_JYURYOU_KEISAN_KBN As genmJurKeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(74).Dan, m_SpdInfo.Fld(74).Retu)

            ' The unit-weight calculation runs only when the row's weight-calculation flag in
            ' Fld(74) asks for it. It receives WW_URIAGE_TANKA as its last argument, and that
            ' value is written to Fld(19) further down.
            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                AutoCalc_TaniJur(W_HEAT_NO, WW_KIZAI_CD, W_JYUTYUSU, W_KEIJYOSU, WW_KIRISU, WW_HATYU_TANI_KIRISU, 0, WW_JYURYOU_KEISAN_KBN, genmLotFl.Normal, WW_URIAGE_TANKA)
            End If


            ' The length/count recalculation runs only on request. Fld(30) is still rewritten from
            ' WW_SIYO_INSU either way, so without the request the cell just gets back its own
            ' value.
            If PI_RefreshNagasa = True Then
                AutoCalc_JyuNagasa(W_KEIJYOSU, W_DAN_U_JYUR, WW_SIYO_INSU)
            End If

            '   //単位重量入力Check
            '#1504 2016/10/11 Mod Start
            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                ' Fld(19) must hold the new value before SpdInput_On_TaniJur runs, because that
                ' method reads Fld(19) as an input to AutoCalc_Jur. Reversing these two lines
                ' would compute from the old value.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, WW_URIAGE_TANKA, True)
                SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)
            End If
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, WW_SIYO_INSU, False)
            ' Re-read because SpdInput_On_TaniJur may have rewritten Fld(21). The price lookup
            ' below must use the updated value, not the one read at the top.
            W_URIAGE_KIN = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)


            ' Only slip codes "410" and "420" fetch a price. Any other code keeps the price
            ' already in Fld(34) and only has its sign normalised.
            If WW_DenkuCD = "410" OrElse WW_DenkuCD = "420" Then
                Dim fk08SourceTable As FK08.FK08GetUriTnk_SourceTable = FK08.FK08GetUriTnk_SourceTable.None

                ' The lookup's return code is not checked here, so whatever ends up in WW_UriKin
                ' is used. SpdInput_On_Insu, by contrast, uses its result only when the call
                ' returns 0.
                FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, WW_BIN_CD, W_HEAT_NO, WW_KIZAI_CD, W_KEIJYOSU, WW_KEIJYOU_HOHOU, WW_TAN_ONOFF, WW_URITAN_ONOFF, txtDenYmd.Text.Trim, W_DAN_U_JYUR, W_URIAGE_KIN, WW_CUT_TNK_KBN, WW_UriKin, fk08SourceTable, genmKakerituYouhi.Need)
                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                    '売上単価を税込単価として単価(売上)を計算
                    AutoCalc_TankaUti(WW_UriKin, WW_TANKA_UTI_TEKI, m_Toksk.KNG_HSU_FL, WW_UriKin)
                End If
            Else
                ' For slip codes other than "410" and "420", the price is taken from the cell as
                ' it stands.
                WW_UriKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu)
            End If
            ' The sign comes only from the slip type's TANKA_FUGO, whatever sign the lookup
            ' returned. With TANKA_FUGO -1, both 1200 and -1200 give -1200. For slip codes other
            ' than "410" and "420", the price already in Fld(34) is kept.
            WW_UriKin = System.Math.Abs(WW_UriKin) * m_DenkuJyu(lngJyuren).TANKA_FUGO
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, WW_UriKin, False)
            ' Fld(34) is written without triggering anything; SpdInput_On_Tanka is then called
            ' explicitly to carry the new price forward.
            SpdInput_On_Tanka(PI_FirstRow, True)

            Exit Sub
        Catch ex As Exception
            ' Frame 0 of a stack trace created here is this method itself, so the message names
            ' this method and its class, not the caller.
            Dim st As StackFrame = New StackTrace().GetFrame(0)        '  呼び出し元のメソッドを設定

            '   //エラーメッセージ
            WW_Err_Sw = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetMethod.Name
            Exit Sub
        Finally
            ' Finally runs after both Exit Sub paths, but the box appears only when the Catch
            ' filled WW_Err_Sw. A normal run shows nothing.
            If Not WW_Err_Sw = "" Then
                MessageBox.Show(WW_Err_Sw, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the row's applied weight in Fld(21) from Fld(19), Fld(16), Fld(20) and the
    ''' rounding flag in Fld(70). SpdInput_On_Sunpou calls it right after writing Fld(19), passing
    ''' its own PI_RefreshTotal through.
    ''' </summary>
    Private Sub SpdInput_On_TaniJur(ByVal PI_FirstRow As Integer,
                                    Optional ByVal PI_RefreshTotal As Boolean = True)

        '   //【 機能 】単位重量項目を入力した時の処理
        'PI_FirstRow
        '<PARAM name="PI_FirstRow">対象行</param>
        'PI_RefreshTotal
        '<PARAM name="PI_RefreshTotal">スプレッドのフッターを再表示するか</param>

        Dim WW_Err_Sw As String = "" '   //エラーＳＷ
        ' Passed as the last argument of the Fld(21) write and tested right after it.
        ' SpdInput_On_Jur is chained only if it reads True at that point.
        Dim WW_Sideway As Boolean = False '   //サイドウェイ
        Dim WW_JYURYOU_KEISAN_KBN As genmJurKeiFl = genmJurKeiFl.NotNeed
        Dim WW_SEKKEISYU As genmJurHsuFl = genmJurHsuFl.MarumeJis

        '   ＊＊＊ 項目定義 ＊＊＊
        'IN     KAKO_JYUR         //加工重量
        'IN     DAN_U_JYUR        //段当り重量
        'INOUT  URIAGE_KIN        //売上金額
        'IN     Qty_Jyutyusu      //技研数
        'IN     Qty_Keijyosu      //計上数
        'IN     JYURYOU_KEISAN_KBN    //重量計算区分

        Try

            ' These are the same Fld(20), Fld(21) and Fld(19) cells that SpdInput_On_Sunpou uses,
            ' so this method works on the values Sunpou has just written.
            Dim W_KAKO_JYUR As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
            Dim WW_DAN_U_JYUR_GIKEN As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
            Dim WW_URIAGE_KIN_GIKEN As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu)
            Dim WW_Qty_Jyutyusu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
            ' The flag is stored as a decimal cell value. Convert.ToInt32 rounds half to even
            ' before the enum cast, so 2.5 becomes 2 and 3.5 becomes 4.
            WW_SEKKEISYU = CType(Convert.ToInt32(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(70).Dan, m_SpdInfo.Fld(70).Retu)), genmJurHsuFl)
            WW_JYURYOU_KEISAN_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(74).Dan, m_SpdInfo.Fld(74).Retu)

            ' With the flag at NotNeed, nothing is calculated or written, and Fld(21) keeps its
            ' current value.
            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                AutoCalc_Jur(WW_JYURYOU_KEISAN_KBN, WW_URIAGE_KIN_GIKEN, WW_Qty_Jyutyusu, W_KAKO_JYUR, WW_SEKKEISYU, WW_DAN_U_JYUR_GIKEN)
            End If


            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                ' The weight AutoCalc_Jur produced replaces Fld(21). SpdInput_On_Sunpou re-reads
                ' this cell afterwards for its price lookup.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, WW_DAN_U_JYUR_GIKEN, WW_Sideway)
                If WW_Sideway = True Then
                    SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                End If
            End If

            Exit Sub
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)        '  呼び出し元のメソッドを設定

            '   //エラーメッセージ
            WW_Err_Sw = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetMethod.Name
            Exit Sub
        Finally
            If Not WW_Err_Sw = "" Then
                MessageBox.Show(WW_Err_Sw, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Handles an edit of the count in Fld(20). It syncs the count into the slip's stock-allocation
    ''' data, recomputes length, weight, optionally the price, cost and amount, and writes them to
    ''' Fld(21), Fld(30), Fld(31), Fld(33), Fld(34) and Fld(35).
    ''' </summary>
    Private Sub SpdInput_On_Insu(ByVal PI_FirstRow As Integer, _
                                    Optional ByVal PI_RefreshTotal As Boolean = True)

        '   //【 機能 】員数項目を入力した時の処理
        'PI_FirstRow
        '<PARAM name="PI_FirstRow">対象行</param>
        'PI_RefreshTotal
        '<PARAM name="PI_RefreshTotal">スプレッドのフッターを再表示するか</param>

        Dim WW_Err_Sw As String = "" '   //エラーＳＷ
        Dim WW_Sideway As Boolean = False '   //サイドウェイ
        ' Used twice: first for the AutoCalc_JyuNagasa result that goes to Fld(30), then for the
        ' Fld(31) quantity chosen by KEIJYOU_HOHOU. Fld(30) must be written before the second use.
        Dim WW_DAN_U_JYUR As Decimal '   //段当り重量
        Dim WW_TEKI_JYURYOU As Decimal '   //適用重量
        Dim WW_URIAGE_TANKA As Decimal '   //売上単価

        '   ＊＊＊ 項目定義 ＊＊＊
        'IN     SIYO_INSU         //仕様員数
        Dim WW_DenkuCD As String = ""                      '  伝区コード   ---- #1363 2016/05/31 Add
        Dim WW_JYURYOU_KEISAN_KBN As genmJurKeiFl = genmJurKeiFl.NotNeed
        Dim WW_SEKKEISYU As genmJurHsuFl = genmJurHsuFl.MarumeJis
        Dim WW_ZaikoHikiateInfoIndex As Integer = 0              '#1452 2016/09/20 Add
        ' Copy of one entry of m_ZaikoHikiateInfo_Denpyo, chosen by the index stored in Fld(71).
        Dim WW_ZaikoHikiateInfo As New MDL_Main.typZaikoHikiateInfo_Meisai              '#1452 2016/09/20 Add
        Dim WW_ZaikoHikiateInfoOneZaiko As New MDL_Main.typZaikoHikiateInfo_OneZaiko    '#1452 2016/09/20 Add

        Dim WW_UriTanUmu As String = ""
        Dim WW_TanUmu As String = ""

        Dim W_CUT_TNK_KBN As genmCutTnkKbn
        Dim WW_BIN_CD As String
        Dim WW_TAN_ONOFF As String
        Dim WW_KEIJYOU_HOHOU As String
        Dim WW_SIYO_INSU As Decimal
        Dim WW_TANI03 As Decimal
        Dim WW_TANI03_2 As Decimal
        Dim WW_TANKA_UTI_TEKI As Decimal
        Dim WW_GENKA As Decimal
        Dim WW_KINGAKU As Decimal


        Try

            W_CUT_TNK_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu)
            WW_DenkuCD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)
            '<-------------------- #1450 Mod Start 2016/09/23 -------------------->
            WW_BIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            '<-------------------- #1450 Mod End 2016/09/23 ---------------------->
            Dim W_HEAT_NO As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            Dim WW_KIZAI_CD As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            Dim W_KEIJYOSU As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu)
            WW_TanUmu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(72).Dan, m_SpdInfo.Fld(72).Retu)
            WW_UriTanUmu = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(73).Dan, m_SpdInfo.Fld(73).Retu)
            WW_SIYO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
            WW_TEKI_JYURYOU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
            WW_TAN_ONOFF = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)
            WW_TANI03_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)
            WW_KEIJYOU_HOHOU = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu)
            WW_URIAGE_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu)
            WW_JYURYOU_KEISAN_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(74).Dan, m_SpdInfo.Fld(74).Retu)
            WW_TANI03 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu)
            WW_TANKA_UTI_TEKI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu)
            WW_SEKKEISYU = CType(Convert.ToInt32(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(70).Dan, m_SpdInfo.Fld(70).Retu)), genmJurHsuFl)
            ' An index of -1 in Fld(71) means the row has no allocation entry. Any other value is
            ' used directly as a position in m_ZaikoHikiateInfo_Denpyo.
            WW_ZaikoHikiateInfoIndex = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(71).Dan, m_SpdInfo.Fld(71).Retu) '#1452 2016/09/20 Add

            '-------------   #1452 2016/09/20 Add Start   ------------------
            If WW_ZaikoHikiateInfoIndex <> -1 Then
                WW_ZaikoHikiateInfo.Initialize()
                WW_ZaikoHikiateInfo = m_ZaikoHikiateInfo_Denpyo.Item(WW_ZaikoHikiateInfoIndex)
                ' The count is copied only when JYU_HIKIATE_FL is 0 and the entry has at least one
                ' stock line, and only into the first of those lines.
                If WW_ZaikoHikiateInfo.JYU_HIKIATE_FL = 0 AndAlso WW_ZaikoHikiateInfo.OneMeisaiYukozaikoHikiateInfo.Count <> 0 Then
                    WW_ZaikoHikiateInfoOneZaiko = WW_ZaikoHikiateInfo.OneMeisaiYukozaikoHikiateInfo.Item(0)
                    WW_ZaikoHikiateInfoOneZaiko.SIYO_INSU = WW_SIYO_INSU
                    ' The inner stock line and then the outer entry are stored back. The list
                    ' therefore holds the new SIYO_INSU even when Item hands back a copy, as it
                    ' does for structure elements.
                    WW_ZaikoHikiateInfo.OneMeisaiYukozaikoHikiateInfo.Item(0) = WW_ZaikoHikiateInfoOneZaiko
                    m_ZaikoHikiateInfo_Denpyo.Item(WW_ZaikoHikiateInfoIndex) = WW_ZaikoHikiateInfo
                End If
            End If
            '-------------   #1452 2016/09/20 Add End     ------------------

            AutoCalc_JyuNagasa(W_KEIJYOSU, WW_SIYO_INSU, WW_DAN_U_JYUR)

            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                ' AutoCalc_Jur writes its result into WW_TEKI_JYURYOU. That value then feeds the
                ' price lookup, the cost and amount calculations, and Fld(21).
                AutoCalc_Jur(WW_JYURYOU_KEISAN_KBN, WW_TANI03, W_KEIJYOSU, WW_SIYO_INSU, WW_SEKKEISYU, WW_TEKI_JYURYOU)
            End If

            '単価入力有 　自動計算対応 2015/4/24
            If FK01.gunyTOKHIN_TANKA_KBN >= genmTokhinTankaKbn.TokHin Then
                ' A price is fetched only when all hold: the grid-wide TOKHIN_TANKA_KBN is at
                ' least TokHin, the slip code is "410" or "420", and the row has a non-empty code
                ' in Fld(4).
                If WW_DenkuCD = "410" OrElse WW_DenkuCD = "420" Then
                    If WW_BIN_CD <> "" Then
                        Dim WW_UriTanka As Decimal = 0
                        Dim fk08SourceTable As FK08.FK08GetUriTnk_SourceTable = FK08.FK08GetUriTnk_SourceTable.None
                        ' A return code of 0 is taken as success. Any other return leaves
                        ' WW_URIAGE_TANKA at the value read from Fld(34).
                        If FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, WW_BIN_CD, W_HEAT_NO, WW_KIZAI_CD, W_KEIJYOSU,
                                          WW_KEIJYOU_HOHOU, WW_TanUmu, WW_UriTanUmu, txtDenYmd.Text.Trim,
                                          WW_SIYO_INSU, WW_TEKI_JYURYOU, W_CUT_TNK_KBN, WW_UriTanka, fk08SourceTable, genmKakerituYouhi.Need) = 0 Then
                            ' Only a price that came from the SurTnk source replaces the current
                            ' one, and only if it differs. With Fld(34) at 100 and a SurTnk price
                            ' of 120, Fld(34) becomes 120. A 120 from any other source leaves 100.
                            If fk08SourceTable = FK08.FK08GetUriTnk_SourceTable.SurTnk AndAlso Not (WW_UriTanka = WW_URIAGE_TANKA) Then
                                WW_URIAGE_TANKA = WW_UriTanka
                                If m_Target.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                    '売上単価を税込単価として単価(売上)を計算
                                    AutoCalc_TankaUti(WW_URIAGE_TANKA, WW_TANKA_UTI_TEKI, m_Toksk.KNG_HSU_FL, WW_URIAGE_TANKA)
                                End If
                                ' Unlike SpdInput_On_Sunpou, no TANKA_FUGO sign is applied here,
                                ' so the looked-up or tax-converted price is stored as is.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, WW_URIAGE_TANKA, False)
                            End If
                        End If
                    End If
                End If
            End If


            'スプレッドのGetCellを先に動かさないと計算金額が異なる　自動計算2015/04/28  起動時に一度動作入れる
            AutoCalc_Genka(WW_TAN_ONOFF, WW_SIYO_INSU, WW_TEKI_JYURYOU, WW_TANI03_2, m_Toksk.KNG_HSU_FL, WW_GENKA)
            ' Runs after the price lookup so the amount uses the new WW_URIAGE_TANKA. The cost
            ' uses the cost unit price read from Fld(32).
            AutoCalc_Kin(WW_KEIJYOU_HOHOU, WW_SIYO_INSU, WW_TEKI_JYURYOU, WW_URIAGE_TANKA, m_Toksk.KNG_HSU_FL, WW_KINGAKU)

            ' The third output of AutoCalc_JyuNagasa goes to Fld(30), as it does in
            ' SpdInput_On_Sunpou.
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, WW_DAN_U_JYUR, False)

            If WW_JYURYOU_KEISAN_KBN <> genmJurKeiFl.NotNeed Then
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, WW_TEKI_JYURYOU, WW_Sideway)
                If WW_Sideway = True Then
                    SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                End If
            End If

            ' For KEIJYOU_HOHOU "K", the booked quantity is the weight, otherwise the count. With
            ' weight 12.5 and count 3, "K" puts 12.5 in Fld(31) and anything else puts 3.
            If WW_KEIJYOU_HOHOU = "K" Then
                WW_DAN_U_JYUR = WW_TEKI_JYURYOU
            Else
                WW_DAN_U_JYUR = WW_SIYO_INSU
            End If
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, WW_DAN_U_JYUR, False)
            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, WW_GENKA, False)

            ' The follow-on handlers get False so the footer is not redrawn by each of them. The
            ' footer is refreshed once below, only when PI_RefreshTotal is set.
            SpdInput_On_Genka(PI_FirstRow, False)

            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, WW_KINGAKU, False)
            ' Fld(35) is written before SpdInput_On_Kin runs, so that handler starts from the
            ' amount computed here.
            SpdInput_On_Kin(PI_FirstRow, False)

            '#970
            If PI_RefreshTotal Then
                'スプレッドのフッタ表示
                RefreshTotal(PI_FirstRow)
            End If

            Exit Sub
        Catch ex As Exception
            ' As in the other handlers, frame 0 names this method in the message, and the Finally
            ' below shows it as a warning without rethrowing.
            Dim st As StackFrame = New StackTrace().GetFrame(0)        '  呼び出し元のメソッドを設定

            '   //エラーメッセージ
            WW_Err_Sw = ex.Message & vbCrLf & vbCrLf _
                        & st.GetMethod.ReflectedType.ToString & vbCrLf _
                        & st.GetMethod.Name
            Exit Sub
        Finally
            If Not WW_Err_Sw = "" Then
                MessageBox.Show(WW_Err_Sw, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class
