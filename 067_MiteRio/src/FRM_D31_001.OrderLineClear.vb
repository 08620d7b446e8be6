' Resets one logical entry line of the spd1_Main sheet to the values a new line starts with. Each
' cell is found from the m_SpdInfo field table: the row is the line's first sheet row plus that
' field's Dan offset, and the column is its Retu, so one logical line can span several sheet rows.
' Most fields are blanked or zeroed, but the two DENKU cells are filled from the entry of
' m_DenkuSir at m_nInitDenkuIdx. When all values are written, the line's cell states are set again
' and, unless the caller opts out, RefreshTotal runs for that row. Any exception is caught and
' shown as a warning box, not passed up to the caller.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "個別変数 for Spread"


    '==============================================================================
    ' Spread表示用 共通変数
    '==============================================================================


    '==============================================================================
    ' 表示するマスタから取得する情報
    '==============================================================================


    '==============================================================================
    '　　　　　新規入力行クリア
    '==============================================================================
    Private Overloads Sub SpdInput_On_HLineNo_Clear(ByVal PI_FirstRow As Integer, _
                                                    Optional ByVal PI_RefreshTotal As Boolean = True)


        ' wSr holds the error text built in Catch; while it stays empty the Finally block shows
        ' nothing, so a clean run produces no message.
        Dim wSr As String = ""

        ' An exception stops the remaining writes part-way through the line and is not rethrown,
        ' so the caller carries on after the warning box.
        Try
            ' Every write below addresses row PI_FirstRow + Fld(n).Dan and column Fld(n).Retu, so
            ' PI_FirstRow must be the first sheet row of the line; for example, with PI_FirstRow
            ' 10 and a field whose Dan is 2, the cell on row 12 is written.
            With m_SpdInfo
                'セル定義体を変更したときは要注意

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, 0, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, "", False)
                ' Field 42 is set to -1, while the other integer fields in this method are set to
                ' 0.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu, -1, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(43).Dan, .Fld(43).Retu, 0, False)
                ' After field 2, fields 48 and 3 get DENKU_CD and DENKU_RM from
                ' m_DenkuSir(m_nInitDenkuIdx) rather than empty text, so m_nInitDenkuIdx must be a
                ' valid index into m_DenkuSir or the lookup throws and the rest of the line stays
                ' uncleared.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, 0, False)
                'DENKU_CD 電区コード
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, m_DenkuSir(m_nInitDenkuIdx).DENKU_CD, False)
                'DENKU_NAME 名称１
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, m_DenkuSir(m_nInitDenkuIdx).DENKU_RM, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, "", False)

                ' Decimal fields 7, 10, 13 and 16 are zeroed first, then fields 8, 9, 11, 12, 14,
                ' 15, 17 and 18; each is written with the Decimal setter to match its cell type.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, 0, False)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, 0, False)

                ' Text fields 5 and 6 are emptied like field 4 above.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "", False)

                ' Fields 22 and 23 are cleared only when gunyUSE_SOUKO equals
                ' FKDef.genmKyokaKbn.Ari; otherwise they keep whatever the line held before.
                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "", False)
                End If

                ' Mixed text and decimal fields from 20 to 32 are reset here; the setter used for
                ' each must match that cell's type in the field table.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, 0, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0, False)

                ' Fields 46, 35, 47 and 36 are reset only when gkinoSIR_USE_JYUNO is true; with it
                ' false these cells are left untouched.
                If gkinoSIR_USE_JYUNO Then                                          '受発注を使う
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, 0, False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, "", False)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, 0, False)
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0, False)
                End If

                ' Field 28 is a Boolean cell and is reset to False rather than to text or a
                ' number.
                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, 0, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(55).Dan, .Fld(55).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(56).Dan, .Fld(56).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(57).Dan, .Fld(57).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(58).Dan, .Fld(58).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(59).Dan, .Fld(59).Retu, 0, False)
                ' Field 60 is a date cell, and it is cleared by passing an empty string instead of
                ' a date value.
                SpdComm.SetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(60).Dan, .Fld(60).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(62).Dan, .Fld(62).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(63).Dan, .Fld(63).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(64).Dan, .Fld(64).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu, 0, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(65).Dan, .Fld(65).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, 0, False)

                ' The cell states for the line are set only after every value above has been
                ' written, and with the same PI_FirstRow.
                SpdSetCellState_OneLine(PI_FirstRow)

                ' PI_RefreshTotal defaults to True, and passing False leaves the totals as they
                ' stood, so any recalculation is then up to the caller.
                If PI_RefreshTotal Then
                    Call RefreshTotal(PI_FirstRow)
                End If
            End With
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds its reflected type
            ' and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wSr = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            ' The warning is shown in Finally with C_GAMEN_NAME as the caption, and it appears
            ' only when Catch filled wSr.
            If wSr <> "" Then
                MessageBox.Show(wSr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub

#End Region


End Class
