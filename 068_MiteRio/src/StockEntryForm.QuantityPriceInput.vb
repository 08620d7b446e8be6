' Recalculates one entry of the stock entry grid spd1_Main when its quantity, weight, dimensions,
' costing method or unit price changes. Each handler reads the entry's inputs from cells found
' through m_SpdInfo.Fld(n), runs the AutoCalc_* helpers, and writes the derived length, weight,
' unit weight, quantity/price basis, price and amount back to the grid. The handlers chain into
' each other: a quantity change calls the weight handler when the weight cell was updated, and a
' dimension change hands off to SpdInput_On_TaniJur. The quantity, weight and price handlers call
' RefreshTotal only when PI_RefreshTotal is True. Every handler catches any exception and shows it
' in a message box titled C_GAMEN_NAME, so callers never see the exception.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports MiteRio.FKDef
Imports FarPoint.Win

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '伝区情報

#Region "行計算"
    ''' <summary>
    ''' 行計算：数量変更時
    ''' </summary>
    ''' <param name="PI_FirstRow">データ開始行</param>
    ''' <param name="PI_RefreshTotal">True:計算結果を反映する / False:反映しない</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SpdInput_On_Insu(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' An empty string means no error. The Finally block shows a message only when this holds
        ' text, and the handler then returns normally.
        Dim strErrMsg As String = ""        '異常メッセージ
        ' The weight write passes this flag. The weight handler is called only if the flag is True
        ' after that write.
        Dim updated As Boolean = False      '値更新してイベントが発生する時の無駄な処理防止フラグ

        Try

            ' decNagasa and decKingk start at zero and are filled by the AutoCalc helpers. The
            ' other values come from the row's cells below.
            Dim decNagasa As Decimal
            Dim decSuryo As Decimal
            Dim decTanka As Decimal
            Dim decKingk As Decimal
            Dim decJur As Decimal
            Dim strKariKbn As String
            Dim decTaniJur As Decimal
            Dim decTaniNagasa As Decimal

            ' These starting values are replaced by the cell reads below. They only give the
            ' variables a defined value before then.
            Dim enmJurKeiFl As genmJurKeiFl = genmJurKeiFl.NotNeed
            Dim enmKngHsuFl As genmKngHsuFl = genmKngHsuFl.Down
            Dim enmJurHsuFl As genmJurHsuFl = genmJurHsuFl.MarumeJis

            ' Each cell is addressed as row PI_FirstRow + Fld(n).Dan and column Fld(n).Retu.
            ' Fields of one entry can therefore sit on different sheet rows below the entry's
            ' first row.
            With m_SpdInfo

                '数量
                decSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '重量
                decJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '計り区分
                strKariKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
                '単価
                decTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '重量計上区分
                enmJurKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu), genmJurKeiFl)
                '単位重量
                decTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                '金額計算方法
                enmKngHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu), genmKngHsuFl)
                '単位長さ
                decTaniNagasa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                '重量端数処理方法
                enmJurHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu), genmJurHsuFl)

                '長さ・重量・金額を自動計算
                AutoCalc_Nagasa(decTaniNagasa, decSuryo, decNagasa)
                ' Weight is recalculated only when the weight recording class is not NotNeed.
                ' Otherwise decJur keeps the value typed in the cell, and that value feeds the
                ' amount.
                If enmJurKeiFl <> genmJurKeiFl.NotNeed Then
                    AutoCalc_Jur(enmJurKeiFl, decTaniJur, decTaniNagasa, decSuryo, enmJurHsuFl, decJur)
                End If
                ' The amount must be calculated after AutoCalc_Jur so that weight-based pricing
                ' uses the new weight rather than the old cell value.
                AutoCalc_Kin(strKariKbn, decSuryo, decJur, decTanka, enmKngHsuFl, decKingk)

                '長さを設定
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, decNagasa, False)
                '重量
                If enmJurKeiFl <> genmJurKeiFl.NotNeed Then
                    ' The weight cell is written only when weight is recorded. With NotNeed, a
                    ' manually entered weight is left as it is.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, decJur, updated)
                    ' The weight handler recalculates the amount and may refresh totals. This
                    ' method then writes the basis and amount again and refreshes totals itself,
                    ' so its own values are the last ones written.
                    If updated = True Then
                        SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                    End If
                End If
                '数量/単価
                Dim decTaniTnk As Decimal   '単位単価

                ' Class "K" prices by weight, so the basis cell shows weight. For example, with
                ' quantity 10 and weight 25.5, field 19 gets 25.5 under "K" and 10 otherwise.
                If strKariKbn = "K" Then
                    decTaniTnk = decJur
                Else
                    decTaniTnk = decSuryo
                End If

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, decTaniTnk, False)
                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, decKingk, False)
            End With

            '計算結果を反映
            If PI_RefreshTotal = True Then RefreshTotal(PI_FirstRow)

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method. The message therefore names the class
            ' and method where the failure was caught.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Cells written before the exception keep their new values. No rollback is done.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 行計算：重量変更時
    ''' </summary>
    ''' <param name="PI_FirstRow">データ開始行</param>
    ''' <param name="PI_RefreshTotal">True:計算結果を反映する / False:反映しない</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SpdInput_On_Jur(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' An empty string means no error. The Finally block shows a message only when it holds
        ' text.
        Dim strErrMsg As String = ""        '異常メッセージ

        Try

            Dim decSuryo As Decimal
            Dim decTanka As Decimal
            Dim decJur As Decimal
            Dim decKingk As Decimal
            Dim strKariKbn As String

            Dim enmKngHsuFl As genmKngHsuFl = genmKngHsuFl.Down

            ' Only the inputs for the amount are read. Quantity, length and weight cells are never
            ' written here, so a weight edit does not change quantity.
            With m_SpdInfo

                '数量
                decSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '重量
                decJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '計り区分
                strKariKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
                '単価
                decTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '金額計算方法
                enmKngHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu), genmKngHsuFl)

                '金額を自動計算
                AutoCalc_Kin(strKariKbn, decSuryo, decJur, decTanka, enmKngHsuFl, decKingk)

                '数量/単価
                Dim decTaniTnk As Decimal   '単位単価

                ' Uses the same basis rule as the quantity handler: weight for class "K", quantity
                ' for any other value.
                If strKariKbn = "K" Then
                    decTaniTnk = decJur
                Else
                    decTaniTnk = decSuryo
                End If

                ' Field 19 is rewritten because a weight change alters the basis for "K" rows.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, decTaniTnk, False)
                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, decKingk, False)
            End With

            '計算結果を反映
            If PI_RefreshTotal = True Then RefreshTotal(PI_FirstRow)

        Catch ex As Exception
            ' Reports the catching method's class and name along with the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 行計算：寸法変更時
    ''' </summary>
    ''' <param name="PI_FirstRow">データ開始行</param>
    ''' <param name="PI_RefreshTotal">True:計算結果を反映する / False:反映しない</param>
    ''' <param name="PI_RefreshNagasa">True:長さを再計算する / False:再計算しない</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SpdInput_On_Sunpou(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True, Optional PI_RefreshNagasa As Boolean = False)
        ' An empty string means no error.
        Dim strErrMsg As String = ""        '異常メッセージ
        Dim updated As Boolean = False      '値更新してイベントが発生する時の無駄な処理防止フラグ

        Try

            Dim decSunpou1 As Decimal
            Dim decSunpou2 As Decimal
            Dim decSunpou3 As Decimal
            Dim decTaniNagasa As Decimal
            Dim decKeisu1 As Decimal
            Dim decKeisu2 As Decimal
            Dim decTaniJur As Decimal
            Dim decSuryo As Decimal
            Dim decJur As Decimal
            Dim decNagasa As Decimal
            Dim enmJurKeiFl As genmJurKeiFl = genmJurKeiFl.NotNeed

            With m_SpdInfo

                '寸法
                decSunpou1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                ' All three dimensions are passed to AutoCalc_TaniJur. They are used only when
                ' weight is recorded.
                decSunpou2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu)
                decSunpou3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                '単位長さ
                decTaniNagasa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                '単位重量
                decTaniJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                '重量計上区分
                enmJurKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu), genmJurKeiFl)
                ' decKeisu1 (field 50) and decKeisu2 (field 51) are used only as inputs to
                ' AutoCalc_TaniJur.
                decKeisu1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu)
                '数量
                decSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '重量
                decJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '長さ
                decNagasa = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                ' The lot number and lot class are read next. Field 3 is read before it is cleared
                ' below, so AutoCalc_TaniJur receives the lot number that was in the cell before
                ' the change.
                decKeisu2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu)
                'ロットNo
                Dim intPst_LotNo As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu)
                'ロット区分
                Dim enmLotFl As genmLotFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu), genmLotFl)

                ' The unit weight is recalculated only when weight is recorded. With NotNeed, the
                ' unit weight cell is not written, and it is not passed on to SpdInput_On_TaniJur.
                If enmJurKeiFl <> genmJurKeiFl.NotNeed Then
                    '重量が計上されるならば単位重量を再計算する
                    AutoCalc_TaniJur(decSunpou1, decSunpou2, decSunpou3, decTaniNagasa, decKeisu1, decKeisu2, intPst_LotNo, enmJurKeiFl, enmLotFl, decTaniJur)
                End If

                ' Length is recalculated only when the caller asks for it. Otherwise the length
                ' read from field 18 is written back unchanged at the end.
                If PI_RefreshNagasa = True Then
                    '長さを再計算
                    AutoCalc_Nagasa(decTaniNagasa, decSuryo, decNagasa)
                End If

                ' Fields 2 and 3 are cleared on every dimension change, whether or not weight is
                ' recorded. Field 3 is the lot number read above.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "", updated)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "", updated)

                ' The unit weight cell is written before SpdInput_On_TaniJur is called, so that
                ' handler works from the new unit weight. PI_RefreshTotal is passed on, because
                ' this method never calls RefreshTotal itself.
                If enmJurKeiFl <> genmJurKeiFl.NotNeed Then
                    '単位重量
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, decTaniJur, True)

                    '単位重量を算出しているなら重量・数量・単価を再計算する
                    SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)
                End If

                '長さ
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, decNagasa, False)
            End With

        Catch ex As Exception
            ' Reports the catching method's class and name along with the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Spread入力処理：原価方法コードリストボックス変更処理
    ''' </summary>
    ''' <param name="PI_FirstRow">データ開始行</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SpdInput_On_GTankaKbn(ByVal PI_FirstRow As Integer)
        ' An empty string means no error. The lot price lookup below also receives this variable,
        ' so any text left in it is shown by the Finally block.
        Dim strErrMsg As String = ""        '異常メッセージ

        Try
            ' Sets a new unit price from the row's costing method and then recalculates the
            ' amount. Totals are not refreshed here.
            With m_SpdInfo

                '伝区
                Dim strDenKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu)
                ' Finds the row's slip class entry in m_Denku. Its TANKA_FUGO sets the sign of the
                ' price below.
                Dim intDenkuIdx As Integer = FK07.FK07_GetDenkuIdx(m_Denku, strDenKbn)

                '数量
                Dim decSuryo As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '重量
                Dim decJur As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '計り区分
                Dim strKariKbn As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
                '単価
                Dim decTanka As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '原価方法区分
                Dim enmGenkaHou As genmGenkaHou = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu), genmGenkaHou)
                '金額計算方法
                Dim enmKngHsuFl As genmKngHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu), genmKngHsuFl)
                '標準原単価
                Dim decGTanka_H As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu)
                '標準原単価（重量）
                Dim decGTankaJur_H As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu)
                'その他原単価
                Dim decGTanka_Other As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu)
                'その他原単価（重量）
                Dim decGTankaJur_Other As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu)

                ' The lot prices start at zero and are filled only in the Lot branch.
                Dim intPst_LotNo As Integer = 0
                Dim decLotTanka As Decimal = 0
                Dim decLotJurTanka As Decimal = 0

                'ロットNo
                intPst_LotNo = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu)

                ' The costing method selects the price source. Class "K" always takes the
                ' weight-based price of that source.
                Select Case enmGenkaHou
                    Case genmGenkaHou.StandardCost  '標準原価
                        If strKariKbn = "K" Then
                            decTanka = decGTankaJur_H
                        Else
                            decTanka = decGTanka_H
                        End If
                    Case genmGenkaHou.Lot   'ロット指定
                        ' A non-zero return from the lookup falls back to the standard prices from
                        ' fields 39 and 40. Any text left in strErrMsg is still shown by the
                        ' Finally block, even though the fallback price is then used.
                        If FK13Lot.GetLotTnk(intPst_LotNo, decLotTanka, decLotJurTanka, strErrMsg) <> 0 Then
                            decLotTanka = decGTanka_H
                            decLotJurTanka = decGTankaJur_H
                        End If
                        If strKariKbn = "K" Then
                            decTanka = decLotJurTanka
                        Else
                            decTanka = decLotTanka
                        End If
                    ' Any other costing method value, including one outside the listed cases, uses
                    ' the prices from fields 41 and 42.
                    Case Else
                        If strKariKbn = "K" Then
                            decTanka = decGTankaJur_Other
                        Else
                            decTanka = decGTanka_Other
                        End If
                End Select

                ' The price's sign is replaced by the slip class sign. For example, a price of
                ' -120 with TANKA_FUGO -1 gives 120 × -1 = -120, and with TANKA_FUGO 1 it gives
                ' 120.
                decTanka = CType(Math.Abs(decTanka) * m_Denku(intDenkuIdx).TANKA_FUGO, Decimal)

                ' The amount is computed from the signed price, so it carries the slip class sign
                ' too.
                Dim decKingk As Decimal '金額

                '金額を自動計算
                AutoCalc_Kin(strKariKbn, decSuryo, decJur, decTanka, enmKngHsuFl, decKingk)

                Dim decTaniTnk As Decimal   '単位単価

                ' Uses the same basis rule as the other handlers: weight for "K", otherwise
                ' quantity.
                If strKariKbn = "K" Then
                    decTaniTnk = decJur
                Else
                    decTaniTnk = decSuryo
                End If

                '数量/単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, decTaniTnk, False)
                '単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, decTanka, False)
                '金額
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, decKingk, False)
            End With

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 行計算：単価変更時
    ''' </summary>
    ''' <param name="PI_FirstRow">データ開始行</param>
    ''' <param name="PI_RefreshTotal">True:計算結果を反映する / False:反映しない</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' Only the amount is rewritten, and totals when PI_RefreshTotal is set; pricing basis and price are left as they are.
        Dim strErrMsg As String = ""        '異常メッセージ

        ' An empty string means no error.
        Try

            Dim decSuryo As Decimal
            Dim decJur As Decimal
            Dim decTanka As Decimal
            Dim decKingk As Decimal
            Dim strKariKbn As String
            Dim enmKngHsuFl As genmKngHsuFl = genmKngHsuFl.Down

            With m_SpdInfo

                '数量
                decSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                '重量
                decJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)
                '計り区分
                strKariKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
                '単価
                decTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                '金額計算方法
                enmKngHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu), genmKngHsuFl)
                '金額
                AutoCalc_Kin(strKariKbn, decSuryo, decJur, decTanka, enmKngHsuFl, decKingk)

                ' Only field 21 is written. Fields 19 and 20 keep the values already in the grid.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, decKingk, False)

            End With

            '計算結果を反映
            If PI_RefreshTotal = True Then RefreshTotal(PI_FirstRow)

        Catch ex As Exception
            ' Reports the catching method's class and name along with the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Field 21 may already hold the new amount when an exception is raised in
            ' RefreshTotal.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
