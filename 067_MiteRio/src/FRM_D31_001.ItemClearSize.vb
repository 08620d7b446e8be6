' Row-level input handlers for the spd1_Main grid on this form: one resets every input cell of a
' line to blank, zero or False, and the others read a line's numeric cells, derive dependent
' values through the AutoCalc_ routines and write them back. Each cell is addressed as the row
' passed in plus the Dan row offset of an m_SpdInfo.Fld entry, in that entry's Retu column, so one
' logical line may span several grid rows. Changes cascade: SpdInput_On_Sunpou can write Fld(19)
' and then call SpdInput_On_TaniJur, which may in turn call SpdInput_On_Jur. Every handler catches
' its own exceptions and shows them in a message box instead of rethrowing.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    ' 機能：クリア処理　行単位
    ' 引数：PI_FirstRow - クリア行
    '       PI_RefreshTotal - 合計再計算するかどうか
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_HinCd_Clear(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)

        ' Stays empty unless the Catch block fills it; the Finally block shows a message box only
        ' when it is non-empty, so a clear that succeeds shows nothing.
        Dim wsErrMsg As String = ""

        Try
            '--------------------------------------------------
            'スプレッドフィールド定義情報の取得
            '--------------------------------------------------
            With m_SpdInfo
                ' Cell row is the line's first row plus the field's Dan offset: with PI_FirstRow
                ' 10 and Fld(5).Dan 1, row 11 in column Fld(5).Retu is cleared. Text cells get an
                ' empty string and numeric cells zero, each through the setter matching the cell's
                ' type.
                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")

                ' Fld(22) and Fld(23) are cleared only when gunyUSE_SOUKO equals genmKyokaKbn.Ari;
                ' otherwise their contents survive the clear.
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "")
                    SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "")
                End If

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "")
                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, "")

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0)
                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "")
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0)

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, "")

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, 0)

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0)

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, 0)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, "")

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, 0)

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0)

                ' Fld(28) is the one cell reset through the Boolean setter, so it becomes False
                ' rather than zero or an empty string.
                SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, "")

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, "")

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, 0)

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, "")

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, "")

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0)
                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0)

                SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(65).Dan, .Fld(65).Retu, "")
                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, 0)
                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, 0)

                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, 0)
                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, 0)
                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu, 0)
                SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu, 0)

            End With

            ' Applied only after the whole line has been reset, so it acts on the cleared values
            ' rather than the previous ones.
            Call SpdSetCellState_OneLine(PI_FirstRow)

            ' With the default True the totals are recalculated at once from this line; False
            ' leaves that to the caller.
            If PI_RefreshTotal Then
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method's own frame, so the message
            ' names this form's type and this method, not the place where the exception was
            ' raised.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wsErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' The exception is not rethrown; after the message the handler ends and the caller
            ' carries on as if it had returned normally.
            If wsErrMsg <> "" Then
                MessageBox.Show(wsErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '----------------------------------------------------------------------
    ' 機能：重量入力時　単位長さ再計算
    ' 引数：PI_FirstRow - 起動行
    '       PI_RefreshTotal - 合計再計算するかどうか
    '       PI_RefreshNagasa - 素材計算長さ再計算するかどうか
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_Sunpou(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True, Optional PI_RefreshNagasa As Boolean = False)
        Dim wsErrMsg As String = ""

        Dim wCurT_SirNagasa As Decimal

        Dim wCurT_TanSuryo As Decimal
        Dim wCurT_JyuTani As Decimal
        Dim wCurT_Suryo As Decimal
        Dim wCurT_Nagasa As Decimal
        Dim wCurT_Haba As Decimal
        Dim wCurT_Atumi As Decimal

        Dim wCurT_TanJur As Decimal
        Dim wCurT_SirAtumi As Decimal
        Dim wCurT_SirHaba As Decimal
        ' Overwritten from Fld(78) before use; every recalculation and the write-back of Fld(19)
        ' below are skipped when that value is 0.
        Dim wCurT_Jur_Keikan As genmJurKeiFl = genmJurKeiFl.NotNeed
        Dim wCurT_SirNagasaKoteiInit As Integer
        Dim wCurT_LotFlg As genmLotFl
        ' Read from Fld(48) and compared with fixed codes at the end of the method to decide
        ' whether Fld(24) and Fld(25) are cleared.
        Dim wHinmeiCd As String

        Try
            With m_SpdInfo
                '品名コード　取得
                wHinmeiCd = GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu)

                '単良数量
                wCurT_TanSuryo = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                wCurT_JyuTani = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                '数量
                wCurT_Suryo = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                '長さ
                wCurT_Nagasa = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                '単位重量
                wCurT_TanJur = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

                '集計計算区分
                wCurT_Jur_Keikan = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu)

                '幅
                wCurT_Haba = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu)
                '厚み
                wCurT_Atumi = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu)

                ' Fld(20) is used here only by AutoCalc_SirNagasa, together with the Fld(16)
                ' value.
                wCurT_SirAtumi = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                wCurT_SirHaba = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)

                ' Current Fld(29) value; it is written back at the end whether or not
                ' AutoCalc_SirNagasa runs, so without PI_RefreshNagasa the cell keeps the value
                ' read here.
                wCurT_SirNagasa = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu)

                wCurT_SirNagasaKoteiInit = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu)

                'ロット管理区分
                wCurT_LotFlg = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu)

                ' With Fld(78) at 0 nothing is derived: such a row with PI_RefreshNagasa False
                ' only has Fld(29) rewritten with its own value and the Fld(48) code checked.
                If Not wCurT_Jur_Keikan = 0 Then
                    Call AutoCalc_TaniJur(wCurT_TanSuryo, wCurT_JyuTani, wCurT_Suryo, _
                                          wCurT_Nagasa, wCurT_Haba, wCurT_Atumi, _
                                          wCurT_SirNagasaKoteiInit, wCurT_Jur_Keikan, wCurT_LotFlg, _
                                          wCurT_TanJur)
                End If

                If PI_RefreshNagasa Then
                    ' Runs only when the caller asks for it, taking Fld(16), Fld(20) and the
                    ' current Fld(29) value as its arguments.
                    Call AutoCalc_SirNagasa(wCurT_Nagasa, wCurT_SirAtumi, wCurT_SirNagasa)

                End If
                If Not wCurT_Jur_Keikan = 0 Then
                    ' Writes the result into Fld(19) before calling the Fld(19) handler, so
                    ' SpdInput_On_TaniJur reads the new value, not the old one.
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, wCurT_TanJur, True)
                    ' SpdInput_On_TaniJur handles its own exceptions, so a failure there is shown
                    ' in its own message box and this method still goes on to write Fld(29).
                    Call SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)
                End If

                SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, wCurT_SirNagasa)

                ' Case chosen by the Fld(48) code: "111" or "121" clears Fld(24) and Fld(25) after
                ' the recalculation, while any other code, such as "112", leaves them as they
                ' were.
                If wHinmeiCd = "111" Or wHinmeiCd = "121" Then
                    SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, "")
                    SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, "")
                End If

            End With


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wsErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If wsErrMsg <> "" Then
                MessageBox.Show(wsErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    '----------------------------------------------------------------------
    ' 機能：単位重量変更時処理
    ' 引数：PI_FirstRow - 起動行
    '----------------------------------------------------------------------
    Private Sub SpdInput_On_TaniJur(PI_FirstRow As Integer, Optional PI_RefreshTotal As Boolean = True)
        Dim wsErrMsg As String = ""
        ' Starts False and is passed as the fifth argument of the Fld(21) write; SpdInput_On_Jur
        ' runs only if it is True after that call.
        Dim wSirNagasaFlg As Boolean = False
        Dim wCurT_Tanni As Decimal
        Dim wCurT_Suryo As Decimal
        Dim wCurT_Atumi As Decimal
        Dim wCurT_Haba As Decimal


        Dim wCurT_Jur_Keikan As genmJurKeiFl = genmJurKeiFl.NotNeed '集計区分
        Dim wCurT_Jur_Hsu As genmJurHsuFl = genmJurHsuFl.MarumeJis

        Try
            With m_SpdInfo

                ' Reads Fld(20), Fld(21), Fld(16) and Fld(19); when SpdInput_On_Sunpou is the
                ' caller, Fld(19) holds the value it has just written.
                wCurT_Tanni = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                wCurT_Suryo = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)

                '集計区分
                wCurT_Jur_Keikan = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu)

                wCurT_Atumi = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                wCurT_Haba = GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu)

                ' The Fld(75) cell value replaces the MarumeJis default before it reaches
                ' AutoCalc_Jur.
                wCurT_Jur_Hsu = GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu)


                ' With Fld(78) at 0 neither the calculation nor the write-back runs, so Fld(21)
                ' keeps its value and the chain stops here.
                If Not wCurT_Jur_Keikan = 0 Then
                    Call AutoCalc_Jur(wCurT_Jur_Keikan, wCurT_Haba, wCurT_Atumi, wCurT_Tanni, wCurT_Jur_Hsu, wCurT_Suryo)
                End If

                If Not wCurT_Jur_Keikan = 0 Then
                    ' AutoCalc_Jur receives this local as its last argument, so the cell gets
                    ' whatever value the call left in it.
                    SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, wCurT_Suryo, wSirNagasaFlg)
                    If wSirNagasaFlg = True Then
                        ' Passes PI_RefreshTotal on, so the first caller's choice about
                        ' recalculating totals carries through the whole chain.
                        Call SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                    End If
                End If

            End With

        Catch ex As Exception
            ' Same error reporting as the other handlers: the message names this method, and the
            ' exception does not reach SpdInput_On_Sunpou when that is the caller.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wsErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If wsErrMsg <> "" Then
                MessageBox.Show(wsErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
