' Recalculates the weight and amount cells of one multi-row detail entry in spd1_Main for three
' parallel line groups, named Kou, Zai and Nyu in the code. SpdInput_On_Insu reads the entry's
' cells, optionally rederives a group's weight with AutoCalc_Jur, computes its amount with
' AutoCalc_Kin and writes both back. When the weight write reports a change, it calls
' SpdInput_On_Jur, which rereads the grid and recomputes only amounts. Every cell is addressed
' through m_SpdInfo.Fld(n): the entry's first row plus .Dan gives the row, and .Retu gives the
' column. Both handlers finish by refreshing totals and report any exception in a message box.
Option Strict On
Option Explicit On
Option Infer On

Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region " 共有変数 "

#End Region

    ''' <summary>
    ''' Handles a change to the entry that starts at PI_FirstRow. PI_MeisaiKbn picks the one group
    ''' to recalculate, and any value other than KouLine, ZaiLine or NyuLine recalculates all three
    ''' groups in turn. A weight is rederived only when the row's enmKeiFl cell is nonzero.
    ''' Otherwise the amount is computed from the weight already in the grid.
    ''' </summary>
    Private Sub SpdInput_On_Insu(ByVal PI_FirstRow As Integer, ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn)
        ' An empty string means success. The Finally block shows a message only when the Catch has
        ' filled this in.
        Dim strErrMsg As String = ""
        ' Receives the change indicator from SetCellValue_Decimal on a weight write. Only a True
        ' value triggers the chained call to SpdInput_On_Jur.
        Dim blnChg As Boolean = False
        Dim strKouTaniKbn, strZaiTaniKbn, strNyuTaniKbn As String
        Dim decKouSunpo, decZaiSunpo, decNyuSunpo, decKouSuryo, decZaiSuryo, decNyuSuryo As Decimal
        Dim decKouJur As Decimal
        Dim decZaiJur As Decimal
        Dim decNyuJur As Decimal
        Dim decKouKin As Decimal
        Dim decZaiKin As Decimal
        Dim decNyuKin As Decimal

        Try
            Dim decKouTanka, decZaiTanka, decNyuTanka, decKouTanJur, decZaiTanJur, decNyuTanJur As Decimal
            Dim enmKeiFl As FKDef.genmJurKeiFl
            Dim enmHsuFl As FKDef.genmJurHsuFl
            Dim strKey As String

            ' Every group's cells are read up front, whatever PI_MeisaiKbn is, because Case Else
            ' needs all three. Each read targets row PI_FirstRow + .Dan. For example, a first row
            ' of 10 and a .Dan of 2 read row 12 at column .Retu. Kou cells use Fld 23–29, Zai
            ' cells use Fld 10–17 and Nyu cells use Fld 35–41.
            With m_SpdInfo
                With .Fld(3)
                    strKey = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(23)
                    decKouSunpo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(10)
                    decZaiSunpo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(35)
                    decNyuSunpo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(25)
                    decKouSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(13)
                    decZaiSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(37)
                    decNyuSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    strKouTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    strZaiTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(39)
                    strNyuTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(28)
                    decKouTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(16)
                    decZaiTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(40)
                    decNyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                ' Fld(69) and Fld(64) hold one flag each for the whole entry, and all three groups
                ' share them. The integers are cast straight to the enums, so a value of 0 turns
                ' off weight rederivation for every group.
                With .Fld(69)
                    enmKeiFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmJurKeiFl)
                End With
                With .Fld(24)
                    decKouTanJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(11)
                    decZaiTanJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(36)
                    decNyuTanJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(64)
                    enmHsuFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu), FKDef.genmJurHsuFl)
                End With
                ' The existing weights are loaded so they can stand as input to AutoCalc_Kin
                ' whenever enmKeiFl is 0. For example, a Kou weight cell holding 5 with the flag
                ' at 0 is priced at 5, and Fld(26) is left unwritten.
                With .Fld(26)
                    decKouJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(14)
                    decZaiJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(38)
                    decNyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        If enmKeiFl <> 0 Then
                            ' decKouJur is recalculated only here. When enmKeiFl is 0 it keeps
                            ' the weight read from the grid when passed to AutoCalc_Kin.
                            AutoCalc_Jur(enmKeiFl, decKouTanJur, decKouSunpo, decKouSuryo, enmHsuFl, decKouJur)
                        End If
                        AutoCalc_Kin(strKouTaniKbn, decKouSuryo, decKouJur, decKouTanka, decKouKin)
                        ' The weight cell is written back only when it was rederived. With the
                        ' flag at 0, nothing is written, so the chained amount pass cannot run.
                        If enmKeiFl <> 0 Then
                            With .Fld(26)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouJur, blnChg)
                            End With
                            ' Order matters here. SpdInput_On_Jur rereads the weight just written,
                            ' writes this group's amount and refreshes totals. After it returns,
                            ' the next statement writes decKouKin to the same amount cell again,
                            ' computed from the same weight.
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.KouLine)
                            End If
                        End If
                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouKin, False)
                        End With

                    Case enmSpdOneMeisaiKbn.ZaiLine
                        If enmKeiFl <> 0 Then
                            AutoCalc_Jur(enmKeiFl, decZaiTanJur, decZaiSunpo, decZaiSuryo, enmHsuFl, decZaiJur)
                        End If
                        AutoCalc_Kin(strZaiTaniKbn, decZaiSuryo, decZaiJur, decZaiTanka, decZaiKin)
                        If enmKeiFl <> 0 Then
                            With .Fld(14)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiJur, blnChg)
                            End With
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.ZaiLine)
                            End If
                        End If
                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiKin, False)
                        End With

                    Case enmSpdOneMeisaiKbn.NyuLine
                        If enmKeiFl <> 0 Then
                            AutoCalc_Jur(enmKeiFl, decNyuTanJur, decNyuSunpo, decNyuSuryo, enmHsuFl, decNyuJur)
                        End If
                        AutoCalc_Kin(strNyuTaniKbn, decNyuSuryo, decNyuJur, decNyuTanka, decNyuKin)
                        If enmKeiFl <> 0 Then
                            With .Fld(38)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decNyuJur, blnChg)
                            End With
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.NyuLine)
                            End If
                        End If
                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decNyuKin, False)
                        End With

                    ' Kou, then Zai, then Nyu, each run through the same three steps as their
                    ' single-group cases. No group's values feed another, so their order only
                    ' affects when each chained call and its total refresh happen.
                    Case Else
                        If enmKeiFl <> 0 Then
                            AutoCalc_Jur(enmKeiFl, decKouTanJur, decKouSunpo, decKouSuryo, enmHsuFl, decKouJur)
                        End If
                        AutoCalc_Kin(strKouTaniKbn, decKouSuryo, decKouJur, decKouTanka, decKouKin)
                        If enmKeiFl <> 0 Then
                            With .Fld(26)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouJur, blnChg)
                            End With
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.KouLine)
                            End If
                        End If
                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouKin, False)
                        End With

                        If enmKeiFl <> 0 Then
                            AutoCalc_Jur(enmKeiFl, decZaiTanJur, decZaiSunpo, decZaiSuryo, enmHsuFl, decZaiJur)
                        End If
                        AutoCalc_Kin(strZaiTaniKbn, decZaiSuryo, decZaiJur, decZaiTanka, decZaiKin)
                        If enmKeiFl <> 0 Then
                            With .Fld(14)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiJur, blnChg)
                            End With
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.ZaiLine)
                            End If
                        End If
                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiKin, False)
                        End With

                        If enmKeiFl <> 0 Then
                            AutoCalc_Jur(enmKeiFl, decNyuTanJur, decNyuSunpo, decNyuSuryo, enmHsuFl, decNyuJur)
                        End If
                        AutoCalc_Kin(strNyuTaniKbn, decNyuSuryo, decNyuJur, decNyuTanka, decNyuKin)
                        If enmKeiFl <> 0 Then
                            With .Fld(38)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decNyuJur, blnChg)
                            End With
                            If blnChg Then
                                SpdInput_On_Jur(PI_FirstRow, enmSpdOneMeisaiKbn.NyuLine)
                            End If
                        End If
                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decNyuKin, False)
                        End With
                End Select
            End With

            ' Runs after every branch, including after any chained SpdInput_On_Jur calls, so the
            ' totals reflect the final cell values.
            RefreshTotal(-1)

        Catch ex As Exception
            ' Frame 0 of a stack trace taken inside this Catch is this method itself. The message
            ' therefore names the declaring type and this method under the exception text.
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            ' The exception is not rethrown. The caller carries on after the user dismisses the
            ' message, and any cells written before the failure keep their new values.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes amounts only, from the weight, quantity, unit and unit price currently in the
    ''' grid. It does not touch weights or flags, which makes it the follow-up step after a weight
    ''' has changed. SpdInput_On_Insu calls it that way, passing KouLine, ZaiLine or NyuLine.
    ''' </summary>
    Private Sub SpdInput_On_Jur(ByVal PI_FirstRow As Integer, ByVal PI_MeisaiKbn As enmSpdOneMeisaiKbn)
        Dim decKouKin As Decimal
        Dim decZaiKin As Decimal
        Dim decNyuKin As Decimal
        Dim strErrMsg As String = ""

        Try
            Dim strKouTaniKbn, strZaiTaniKbn, strNyuTaniKbn As String
            Dim decKouSuryo, decZaiSuryo, decNyuSuryo, decKouJur, decZaiJur, decNyuJur, decKouTanka, decZaiTanka, decNyuTanka As Decimal

            ' Every group's inputs are read first, whatever group was requested, because Case Else
            ' prices all three. The cell positions match those used by SpdInput_On_Insu, so a
            ' weight it has just written is what gets read here.
            With m_SpdInfo
                With .Fld(25)
                    decKouSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(13)
                    decZaiSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(37)
                    decNyuSuryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(26)
                    decKouJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(14)
                    decZaiJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(38)
                    decNyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    strKouTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    strZaiTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(39)
                    strNyuTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(28)
                    decKouTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(16)
                    decZaiTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(40)
                    decNyuTanka = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(27)
                    strKouTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(15)
                    strZaiTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                With .Fld(39)
                    strNyuTaniKbn = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                ' Only KouLine and ZaiLine have their own cases. A NyuLine argument falls into
                ' Case Else, which recomputes and writes all three amounts and not just the Nyu
                ' one.
                Select Case PI_MeisaiKbn
                    Case enmSpdOneMeisaiKbn.KouLine
                        AutoCalc_Kin(strKouTaniKbn, decKouSuryo, decKouJur, decKouTanka, decKouKin)
                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouKin, False)
                        End With

                    Case enmSpdOneMeisaiKbn.ZaiLine
                        AutoCalc_Kin(strZaiTaniKbn, decZaiSuryo, decZaiJur, decZaiTanka, decZaiKin)
                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiKin, False)
                        End With

                    ' Each AutoCalc_Kin result is written before the next group is computed. An
                    ' exception midway therefore leaves the earlier groups' amounts already
                    ' updated in the grid.
                    Case Else
                        AutoCalc_Kin(strKouTaniKbn, decKouSuryo, decKouJur, decKouTanka, decKouKin)
                        With .Fld(29)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decKouKin, False)
                        End With
                        AutoCalc_Kin(strZaiTaniKbn, decZaiSuryo, decZaiJur, decZaiTanka, decZaiKin)
                        With .Fld(17)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decZaiKin, False)
                        End With
                        AutoCalc_Kin(strNyuTaniKbn, decNyuSuryo, decNyuJur, decNyuTanka, decNyuKin)
                        With .Fld(41)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, decNyuKin, False)
                        End With
                End Select
            End With

            ' Totals are refreshed here as well. When this method is reached from
            ' SpdInput_On_Insu, they are refreshed again when that caller finishes.
            RefreshTotal(-1)

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            ' On success strErrMsg stays empty, so nothing is shown.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
