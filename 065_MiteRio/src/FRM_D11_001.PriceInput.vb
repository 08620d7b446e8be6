' Keeps one input record of spd1_Main consistent after a field changes. A record spans several
' grid rows starting at PI_FirstRow, and each field is found through m_SpdInfo.Fld(n), whose .Dan
' is the row offset and .Retu the column. The price-side handlers read the record, may re-fetch
' the selling unit price, and rewrite quantity, price and amount. A changed amount then flows into
' SpdInput_On_Kin, which writes line tax and the tax-inclusive amount and may call RefreshTotal.
' SpdInput_On_Kazei sits at the front of that chain: it looks up the rate and, when the rate
' changes, runs SpdInput_On_Genka and then SpdInput_On_Kin. Every handler catches its own
' exceptions and reports them in a message box, so callers never see an exception.
Option Explicit On
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "行の整合性"

    ''' <summary>
    ''' 材料切区分,単価区分,原価方法にあった項目の入力
    ''' 単価・金額          [m_Line_P_K],[m_Line_P_T],[m_Line_P_KIN]
    ''' 原価(単価)・原価金額[m_Line_G_K],[m_Line_G_T],[m_Line_G_KIN]
    ''' の状態を整えます（ロックすることにより）
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_GetTanka"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_CutKbn(ByVal PI_FirstRow As Integer, Optional ByVal PI_GetTanka As Boolean = True, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' Stays empty unless the Catch fills it. The Finally shows a box only when it is
        ' non-empty, so a failure mid-way leaves the cells already written as they are and returns
        ' normally.
        Dim WW_ErrSW As String = ""                     '例外（エラーコード）
        ' Passed when the amount cell (field 36) is written and tested afterwards. Only the amount
        ' write can start the tax and total cascade; the quantity and price writes pass a literal
        ' False.
        Dim WW_ChangeCell As Boolean = False            '変更フラグ
        Dim WW_Denku As String                          '伝区マスタ取得用
        Dim WW_Tkn As String                            '単価設定方法
        Dim WW_TnkKbn As String                         '単価区分
        Dim WW_IdxD As Integer                          '伝区index
        Dim WW_Kei As Decimal                           '掲載数量
        Dim WW_SuryNa As Decimal                        '内数
        Dim WW_Sury As Decimal                          '数量
        Dim WW_Tanka As Decimal                         '単価
        Dim WW_Kin As Decimal                           '金額(自動計算用)
        Dim WW_Zeirit As Decimal                        '消費税率
        Dim WW_TnkKey1 As Decimal                       '単価取得用項目１
        Dim WW_TnkKey2 As Decimal                       '単価取得用項目２
        Dim WW_TnkKey3 As Decimal                       '単価取得用項目３

        ' Read from field 79 and handed to the price lookup together with WW_KIN_FLAG from field
        ' 80.
        Dim WW_TANKA_FLAG As String = ""                '単価欄サロゲート保留項目
        Dim WW_KIN_FLAG As String = ""                  '金額（外貨）サロゲート保留項目

        ' Every cell read, the price lookup and the cost selection sit inside this Try, so a bad
        ' cell value or index lands in the Catch below.
        Try
            Dim WW_CutTnkKbn As FKDef.genmCutTnkKbn         '材料切区分
            Dim WW_GenkaHou As FKDef.genmGenkaHou           '原価方法
            Dim WW_GenTnkKbn As String                      '原価単価区分
            Dim WW_GenkoritsuKin As Decimal                 '原価金額（売上）
            Dim WW_GenkoritsuTanka As Decimal               '原価単価（売上）
            Dim WW_GenkoritsuKinKyakusaki As Decimal        '原価金額（売上：客先）
            Dim WW_GenkoritsuTankaKyakusaki As Decimal      '原価単価（売上：客先）
            Dim WW_GenKin As Decimal                        '原価金額

            ' All reads happen before any write. That order keeps the lookup and the amount
            ' calculation working on the record as it stood when the handler was entered.
            With m_SpdInfo
                '材料切区分
                With .Fld(1)
                    ' A GetCellValue_Integer result is assigned straight to an enum variable; this
                    ' relies on the implicit conversion allowed without Option Strict.
                    WW_CutTnkKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '伝区（表示順）
                With .Fld(46)
                    WW_Denku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' This index into m_DenkuUri is computed once. It supplies the sign factor
                ' TANKA_FUGO for both the selling unit price and the cost value further down.
                WW_IdxD = FK07.FK07_GetDenkuIdx(m_DenkuUri, WW_Denku)
                '単価設定方法（表示順）
                With .Fld(7)
                    WW_Tkn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '掲載数量
                With .Fld(25)
                    WW_Kei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '内数（自動設定）
                With .Fld(26)
                    WW_SuryNa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価区分
                With .Fld(28)
                    WW_TnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価
                With .Fld(35)
                    WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '消費税率
                With .Fld(48)
                    WW_Zeirit = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価取得用項目
                With .Fld(12)
                    WW_TnkKey1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    WW_TnkKey2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(21)
                    WW_TnkKey3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(79)
                    WW_TANKA_FLAG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(80)
                    WW_KIN_FLAG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '原価方法
                With .Fld(68)
                    WW_GenkaHou = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '原価単価区分
                With .Fld(27)
                    WW_GenTnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(73)
                    WW_GenkoritsuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(74)
                    WW_GenkoritsuKin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(75)
                    WW_GenkoritsuTankaKyakusaki = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(76)
                    WW_GenkoritsuKinKyakusaki = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単価計算
                If PI_GetTanka = True Then
                    ' The current cell price WW_Tanka goes in with the delivery code, the three
                    ' key fields, the price kind, both flag fields, the trimmed slip date, both
                    ' quantities and the cut kind. The later steps treat WW_Tanka as the price. If
                    ' PI_GetTanka is False, this block is skipped and the price read from field 35
                    ' is kept as entered.
                    Call FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, WW_Tkn, WW_TnkKey1, WW_TnkKey2, WW_TnkKey3, WW_TnkKbn, WW_TANKA_FLAG, WW_KIN_FLAG, txtDenYmd.Text.Trim, WW_Kei, WW_SuryNa, WW_CutTnkKbn,
                                             WW_Tanka, FK08.FK08GetUriTnk_SourceTable.None, FKDef.genmKakerituYouhi.Need)
                    '単価を自動計算（内税→外税）
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        ' WW_Tanka is both the input and the output argument, and the line's own
                        ' tax rate is used. The conversion happens only when m_Target.TAX_PROC_FL
                        ' is DenUti.
                        Call AutoCalc_TankaUti(WW_Tanka, WW_Zeirit, m_Toksk.KNG_HSU_FL, WW_Tanka)                         '単価の自動計算（内税の場合は、外税を再計算する）
                    End If

                    '単価にマイナスが入る場合があり、伝区で調整
                    WW_Tanka = System.Math.Abs(WW_Tanka) * m_DenkuUri(WW_IdxD).TANKA_FUGO

                End If

                '金額
                Call AutoCalc_Kin(WW_TnkKbn, WW_Kei, WW_SuryNa, WW_Tanka, m_Toksk.KNG_HSU_FL, WW_Kin)                                '金額の自動計算

                ' Price kind "K" selects the inner count; any other value, including empty, uses
                ' the listed quantity. Example: listed 10, inner 3, kind "K" gives 3 in field 32;
                ' kind "T" gives 10.
                If WW_TnkKbn = "K" Then
                    WW_Sury = WW_SuryNa
                Else
                    WW_Sury = WW_Kei
                End If

                ' The chosen quantity is stored back into field 32, so that field always reflects
                ' the quantity behind the amount.
                With .Fld(32)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Sury, False)
                End With
                With .Fld(35)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Tanka, False)
                End With
                With .Fld(36)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Kin, WW_ChangeCell)     '金額（本体通貨）
                End With

                ' PI_RefreshTotal is passed through unchanged, so a caller that suppresses totals
                ' suppresses them for the whole cascade.
                If WW_ChangeCell = True Then
                    Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
                End If

                '原価金額（切区:材料切）場合、伝票原単価が入力なしなので、 
                If WW_CutTnkKbn = FKDef.genmCutTnkKbn.CutOnly Then

                    With .Fld(33)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, WW_ChangeCell)                        '原単価
                    End With
                    ' Runs after field 33 is written, so the cost-side control sees the zero just
                    ' set.
                    Call SpdInput_On_GenTanka(PI_FirstRow, True)                  '原価単価の設定による項目制御

                Else
                    '伝票原価方法
                    If WW_GenkaHou = FKDef.genmGenkaHou.StandardCost Then
                        If WW_GenTnkKbn = "K" Then                                                             '金額（外貨）
                            WW_GenKin = WW_GenkoritsuKin
                        Else
                            WW_GenKin = WW_GenkoritsuTanka
                        End If
                    Else
                        If WW_GenTnkKbn = "K" Then                                                             '金額（外貨）
                            WW_GenKin = WW_GenkoritsuKinKyakusaki
                        Else
                            WW_GenKin = WW_GenkoritsuTankaKyakusaki
                        End If
                    End If
                    ' Same sign rule as the selling price. Example: a factor of -1 turns both 50
                    ' and -50 into -50, and a factor of 1 turns both into 50.
                    WW_GenKin = System.Math.Abs(WW_GenKin) * m_DenkuUri(WW_IdxD).TANKA_FUGO
                    With .Fld(33)
                        ' Written with False, so the cost write never starts the amount cascade;
                        ' the cost follow-up is the explicit call below.
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_GenKin, False)     'source.原価(サロゲート)
                    End With
                    ' Called in both branches, so cost-dependent controls are refreshed whichever
                    ' cost source was chosen.
                    Call SpdInput_On_GenTanka(PI_FirstRow, True)          '原価単価の設定による項目制御

                End If
            End With
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method itself. The message therefore
            ' names the declaring class and method alongside the exception text.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ErrSW = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name       'スタックトレースの0番目が自身のメソッド

        Finally
            If WW_ErrSW <> "" Then
                ' C_GAMEN_NAME is the caption; an Exclamation box with only OK is shown and
                ' execution returns to the caller.
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 単価区分
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_GetTanka"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_TankaKbn(ByVal PI_FirstRow As Integer, Optional ByVal PI_GetTanka As Boolean = True, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Repeats the selling-side steps of SpdInput_On_CutKbn: read, optional price lookup,
        ' DenUti conversion, sign rule, amount and quantity. It never reads or writes the cost
        ' fields 27, 33 or 68 to 76 and never calls SpdInput_On_GenTanka, so changing the price
        ' kind leaves the cost as it was.
        Dim WW_ErrSW As String = ""                     '例外（エラーコード）
        Dim WW_ChangeCell As Boolean = False             '変更フラグ
        Dim WW_Denku As String                          '伝区マスタ取得用
        Dim WW_Tkn As String                            '単価設定方法
        Dim WW_TnkKbn As String                         '単価区分
        Dim WW_IdxD As Integer                          '伝区index
        Dim WW_Kei As Decimal                           '掲載数量
        Dim WW_SuryNa As Decimal                        '内数
        Dim WW_Sury As Decimal                          '数量
        Dim WW_Tanka As Decimal                         '単価
        Dim WW_Kin As Decimal                           '金額(自動計算用)

        Dim WW_TnkKey1 As Decimal                       '単価取得用項目１
        Dim WW_TnkKey2 As Decimal                       '単価取得用項目２
        Dim WW_TnkKey3 As Decimal                       '単価取得用項目３
        Dim WW_TANKA_FLAG As String                     '単価欄サロゲート保留項目
        Dim WW_KIN_FLAG As String                       '金額（外貨）サロゲート保留項目
        ' The cut kind is read only to be passed to the price lookup; in this handler it does not
        ' steer any branch.
        Dim WW_CutTnkKbn As FKDef.genmCutTnkKbn         '材料切区分
        Dim WW_Zeirit As Decimal                        '消費税率
        Try

            With m_SpdInfo
                '伝区（表示順）
                With .Fld(46)
                    WW_Denku = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                WW_IdxD = FK07.FK07_GetDenkuIdx(m_DenkuUri, WW_Denku)
                '単価設定方法（表示順）
                With .Fld(7)
                    WW_Tkn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '掲載数量
                With .Fld(25)
                    WW_Kei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '内数（自動設定）
                With .Fld(26)
                    WW_SuryNa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価区分
                With .Fld(28)
                    WW_TnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価
                With .Fld(35)
                    WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価取得用項目
                With .Fld(12)
                    WW_TnkKey1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    WW_TnkKey2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(21)
                    WW_TnkKey3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(79)
                    WW_TANKA_FLAG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(80)
                    WW_KIN_FLAG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '材料切区分
                With .Fld(1)
                    WW_CutTnkKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '消費税率
                With .Fld(48)
                    WW_Zeirit = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単価計算
                If PI_GetTanka = True Then
                    '単価計算
                    Call FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, WW_Tkn, WW_TnkKey1, WW_TnkKey2, WW_TnkKey3, WW_TnkKbn, WW_TANKA_FLAG, WW_KIN_FLAG, txtDenYmd.Text.Trim, WW_Kei, WW_SuryNa, WW_CutTnkKbn,
                                     WW_Tanka, FK08.FK08GetUriTnk_SourceTable.None, FKDef.genmKakerituYouhi.Need)
                    '単価を自動計算（内税→外税）
                    If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                        ' As in the cut-kind handler, the conversion is applied only under DenUti,
                        ' and the sign factor from the slip type is applied right after it.
                        Call AutoCalc_TankaUti(WW_Tanka, WW_Zeirit, m_Toksk.KNG_HSU_FL, WW_Tanka)                         '単価の自動計算（内税の場合は、外税を再計算する）
                    End If
                    '単価にマイナスが入る場合があり、伝区で調整
                    WW_Tanka = System.Math.Abs(WW_Tanka) * m_DenkuUri(WW_IdxD).TANKA_FUGO

                End If

                '金額
                Call AutoCalc_Kin(WW_TnkKbn, WW_Kei, WW_SuryNa, WW_Tanka, m_Toksk.KNG_HSU_FL, WW_Kin)                                '金額の自動計算

                ' The same "K"/other quantity choice as in SpdInput_On_CutKbn, so both handlers
                ' store the same field 32 for the same inputs.
                If WW_TnkKbn = "K" Then
                    WW_Sury = WW_SuryNa
                Else
                    WW_Sury = WW_Kei
                End If


                With .Fld(32)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Sury, False)
                End With
                With .Fld(35)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Tanka, False)
                End With
                ' Only this write reports a change; quantity and price at fields 32 and 35 are
                ' written with False.
                With .Fld(36)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Kin, WW_ChangeCell)     '金額（本体通貨）
                End With
            End With
            ' This check sits after the With block instead of inside it; the outcome is the same,
            ' since only the flag is tested.
            If WW_ChangeCell = True Then
                Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ErrSW = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name       'スタックトレースの0番目が自身のメソッド

        Finally
            If WW_ErrSW <> "" Then
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 整合性を整える（単価の入力）
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Handles a manually entered unit price. There is no lookup and no sign adjustment, so the
        ' price in field 35 is used exactly as typed.
        Dim WW_ErrSW As String = ""                     '例外（エラーコード）
        Dim WW_ChangeCell As Boolean = False            '変更フラグ
        Dim WW_TnkKbn As String                         '単価区分
        Dim WW_Kei As Decimal                           '掲載数量
        Dim WW_SuryNa As Decimal                        '内数

        Dim WW_Tanka As Decimal                         '単価
        Dim WW_Kin As Decimal                           '金額(自動計算用)

        Try
            With m_SpdInfo
                '掲載数量
                With .Fld(25)
                    ' All four inputs to AutoCalc_Kin are re-read from the grid, so the amount
                    ' follows whatever quantities and price kind are currently shown.
                    WW_Kei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '内数
                With .Fld(26)
                    WW_SuryNa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価区分
                With .Fld(28)
                    WW_TnkKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '単価
                With .Fld(35)
                    WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '金額自動
                '金額
                Call AutoCalc_Kin(WW_TnkKbn, WW_Kei, WW_SuryNa, WW_Tanka, m_Toksk.KNG_HSU_FL, WW_Kin)                                '金額の自動計算

                ' Unlike the lookup handlers, this one does not rewrite quantity field 32; only
                ' the amount is stored.
                With .Fld(36)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Kin, WW_ChangeCell)     '金額（本体通貨）
                End With
            End With

            ' If the recomputed amount equals what the cell already held, the tax cells and totals
            ' are left untouched.
            If WW_ChangeCell = True Then
                Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ErrSW = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name       'スタックトレースの0番目が自身のメソッド

        Finally
            If WW_ErrSW <> "" Then
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 整合性を整える（金額の入力）
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Derives line tax and the tax-inclusive amount from the amount already in field 36. It is
        ' the common end of every price and tax-rate change in this region.
        Dim WW_ErrSW As String = ""                     '例外（エラーコード）

        Dim WW_Kin As Decimal                           '金額計算用　金額
        ' Field 48 is read through GetCellValue_Integer here, while the price handlers read the
        ' same field as Decimal.
        Dim WW_Zeirit As Integer                        '消費税計算用  消費税率

        Dim WW_Zei As Decimal                           '割戻進行中伝票  消費税
        Dim WW_Zeikomi As Decimal                       '割戻する伝票　消費税込金額

        Try
            With m_SpdInfo
                '金額
                With .Fld(36)
                    WW_Kin = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)                                                 '金額
                End With
                '消費税率
                With .Fld(48)
                    WW_Zeirit = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)                                             '消費税率
                End With
                ' The amount, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL and the rate go in; WW_Zei
                ' and WW_Zeikomi are the values written to fields 49 and 50 right after.
                Call AutoCalc_LineZei(WW_Kin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, WW_Zeirit, WW_Zei, WW_Zeikomi)
                With .Fld(49)
                    ' Both tax results are written with False, so nothing further cascades from
                    ' them.
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Zei, False)                                      '消費税（本体通貨））
                End With
                With .Fld(50)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_Zeikomi, False)                             '税込金額（本体通貨）
                End With
            End With
            ' Callers that change many records can pass False and refresh the totals once
            ' themselves; the default True refreshes after each record.
            If PI_RefreshTotal = True Then
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ErrSW = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name       'スタックトレースの0番目が自身のメソッド

        Finally
            If WW_ErrSW <> "" Then
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 税率の入力
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_RefreshTotal"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_Kazei(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Re-derives the tax rate from the tax class and propagates the rate when it changes.
        Dim WW_ErrSW As String = ""                     '例外（エラーコード）

        Dim WW_KNR As String                            '課税区分
        Dim WW_ZEIRIT As Integer                        '消費税率
        Dim WW_ChangeCell As Boolean = False            '変更フラグ

        Try

            With m_SpdInfo
                '課税区分
                With .Fld(47)
                    ' Trimmed before the lookup, so padding in the cell does not change which
                    ' class is matched.
                    WW_KNR = Trim(SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu))
                End With

                '消費税率
                WW_ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WW_KNR, m_KjnDate.TaxKjnYmd)

                ' The rate comes from m_KazeiAll for the class, using m_KjnDate.TaxKjnYmd as the
                ' reference date. Writing it with WW_ChangeCell reports whether the rate actually
                ' differs from the cell.
                With .Fld(48)
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, WW_ZEIRIT, WW_ChangeCell)
                End With
            End With

            ' The cost side runs before the amount side. Both receive PI_RefreshTotal, so with the
            ' default True, SpdInput_On_Kin already refreshes totals once before the call below.
            If WW_ChangeCell = True Then
                Call SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)
                Call SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

            ' Runs whether or not the rate changed. After a rate change with PI_RefreshTotal True,
            ' RefreshTotal is therefore reached both inside SpdInput_On_Kin and here.
            If PI_RefreshTotal = True Then
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ErrSW = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name       'スタックトレースの0番目が自身のメソッド

        Finally
            If WW_ErrSW <> "" Then
                MessageBox.Show(WW_ErrSW, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region


End Class
