' Resets one detail entry of the grid spd1_Main to its blank input state. Each cell is located
' from the m_SpdInfo field table by adding the field's Dan offset to the entry's first row and
' using its Retu column, so one entry can span several grid rows. Numeric cells get zero, text
' cells an empty string and the flag cell False, while the two 伝区 cells receive the initial
' default from m_DenkuUri. After the values are written, the entry's cell state is reapplied and
' the footer totals are optionally recalculated. Any exception ends in a warning box rather than
' reaching the caller.
Option Explicit On

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region " 定数宣言 "


#End Region

#Region " 変数宣言 "

#End Region

#Region "明細をクリアする"
    ''' <summary>
    ''' PI_FirstRow is the grid row where the entry starts, and every field row is relative to it.
    ''' Passing False for PI_RefreshTotal skips the footer recalculation, which leaves the totals
    ''' for the caller to refresh.
    ''' </summary>
    Private Sub SpdInput_On_JLineNo_Clear(ByVal PI_FirstRow As Integer, _
            Optional ByVal PI_RefreshTotal As Boolean = True)

        ' wkMsg stays empty unless the Catch block fills it, and the Finally block treats a
        ' non-empty value as the signal to show a message.
        Dim wkMsg As String = ""

        ' If a write fails partway, the cells already cleared stay cleared and the later ones keep
        ' their old values. Cell state and the totals are also skipped in that case, because the
        ' jump to Catch passes over them.
        Try

            ' Each .Fld(n) pairs a row offset (Dan) with a column (Retu). For example, if the
            ' entry starts at row 6 and Fld(2).Dan is 1, the write goes to row 7 in column
            ' Fld(2).Retu. The setter used for each field is Integer, String, Decimal or Boolean.
            With m_SpdInfo

                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
                ' Fld(44) is the only field cleared to -1 rather than 0 or an empty string.
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(44).Dan, .Fld(44).Retu, -1)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(45).Dan, .Fld(45).Retu, 0)
                ' Right after this write, the two 伝区 cells are not blanked. Both are filled from
                ' the same m_DenkuUri entry at m_nInitDenkuIdx, so the code and its name stay
                ' paired. If that index falls outside the array, the write throws and the error
                ' message is shown.
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, 0)
                '伝区コード
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, Me.m_DenkuUri(Me.m_nInitDenkuIdx).DENKU_CD)
                '伝区コード名
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, Me.m_DenkuUri(Me.m_nInitDenkuIdx).DENKU_RM)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(84).Dan, .Fld(84).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, "")
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                ' The date cells Fld(9) and Fld(10) are cleared only when FK01.gunyUSE_SOUKO
                ' equals genmKyokaKbn.Ari. Otherwise they keep whatever they held before.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    '入庫日
                    SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, "")
                    '出庫日
                    SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, "")
                End If
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, "")
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "")
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, "")
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(55).Dan, .Fld(55).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, "")
                ' Fld(30) is the only Boolean cell in the entry, and clearing sets it to False.
                SpdComm.SetCellValue_Boolean(Me.spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, False)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, "")
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, 0)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, "")
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, "")
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(57).Dan, .Fld(57).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(58).Dan, .Fld(58).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(59).Dan, .Fld(59).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(60).Dan, .Fld(60).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(62).Dan, .Fld(62).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(63).Dan, .Fld(63).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(64).Dan, .Fld(64).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(65).Dan, .Fld(65).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, "")
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(79).Dan, .Fld(79).Retu, "")
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(83).Dan, .Fld(83).Retu, 0)
                SpdComm.SetCellValue_String(Me.spd1_Main, PI_FirstRow + .Fld(80).Dan, .Fld(80).Retu, "")
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, 0)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, 0)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu, 0)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu, 0)
                SpdComm.SetCellValue_Integer(Me.spd1_Main, PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(72).Dan, .Fld(72).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(73).Dan, .Fld(73).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(74).Dan, .Fld(74).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu, 0)
                SpdComm.SetCellValue_Decimal(Me.spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, 0)

            End With

            ''セルの状態を設定
            SpdSetCellState_OneLine(PI_FirstRow)

            ' By this point SpdSetCellState_OneLine has already run for the same first row, after
            ' every value was written, so the cell state reflects the cleared values. RefreshTotal
            ' receives that row as well.
            If PI_RefreshTotal Then
                'フッタ部を更新
                RefreshTotal(PI_FirstRow)
            End If

        Catch oExcept As Exception
            ' GetFrame(0) of a freshly built StackTrace is this method itself. The message
            ' therefore names this class and method, not the place deeper down where the exception
            ' was raised.
            Dim oStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message consists of the exception text, a blank line, the declaring type name
            ' and then the method name.
            wkMsg = oExcept.Message & vbCrLf & vbCrLf & oStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & oStackFrame.GetMethod.Name
        Finally
            'エラーメッセージ
            If wkMsg <> "" Then
                ' The warning uses C_GAMEN_NAME as its title with a single OK button. Because the
                ' exception is not rethrown, the caller continues as if the clear had finished.
                System.Windows.Forms.MessageBox.Show(wkMsg, C_GAMEN_NAME, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            End If
        End Try


    End Sub
#End Region

End Class
