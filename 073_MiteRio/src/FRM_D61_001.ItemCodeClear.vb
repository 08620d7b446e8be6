' Resets every input cell of one spreadsheet record, whose cells start at a given first row, back
' to its empty value. Each cell's position comes from the m_SpdInfo.Fld table: a row offset (Dan)
' is added to the record's first row, and a column (Retu) is used as given. Decimal cells get
' Decimal.Zero, integer cells get 0 and text cells get an empty string. Six text cells are cleared
' only when the FK01 warehouse setting equals Ari. After the clearing, SpdSetCellState_OneLine is
' called for the same first row, and any exception is reported in a warning dialog instead of
' being passed to the caller.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
'UPD 2020/02/10 変換ツールによる変換 START
'UPD 2020/02/10 変換ツールによる変換 END

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "定数"

#End Region

#Region "変数"

#End Region


#Region "スプレッドの項目クリア関連"
    ''' <summary>スプレッド 品名コードに伴う入力項目クリア処理</summary>
    ''' <param name="PI_FirstRow">スプレッドのセル位置 行インデックス</param>
    Private Sub SpdInput_On_HinCd_Clear(ByVal PI_FirstRow As Integer)

        ' Empty on success; only the Catch block fills it, and the Finally block uses it as the
        ' signal to show the dialog.
        Dim S_MSG As String = ""

        ' Cells are written one call at a time, so an exception partway through leaves the earlier
        ' cells cleared and the later ones holding their old values; nothing is rolled back.
        Try

            ' Each Fld entry gives a row offset and a column within the record, so one record can
            ' span several sheet rows. For example, with PI_FirstRow = 10 and a field whose Dan is
            ' 1 and Retu is 5, the cell written is row 11, column 5. The same False flag is passed
            ' to every setter, so all cells in this method are written the same way.
            With m_SpdInfo
                ' Fields are cleared in the order written here, not by ascending index. Decimal
                ' fields get Decimal.Zero rather than a blank, so they read as 0 after the reset.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, _
                                             .Fld(20).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, _
                                             .Fld(21).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(22).Dan, _
                                             .Fld(22).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(23).Dan, _
                                             .Fld(23).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, _
                                             .Fld(7).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, _
                                             .Fld(8).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, _
                                             .Fld(9).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, _
                                             .Fld(10).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, _
                                             .Fld(32).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, _
                                             .Fld(33).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, _
                                             .Fld(34).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, _
                                             .Fld(35).Retu, Decimal.Zero, False)

                ' Text fields are reset to an empty string through the string setter instead of
                ' zero.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, _
                                              .Fld(4).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(42).Dan, _
                                              .Fld(42).Retu, "", False)

                ' 倉庫が有効の場合
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    ' These six text fields are cleared only when the warehouse setting equals
                    ' Ari. For any other value of the setting, their cells keep whatever they held
                    ' before this call.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, _
                                                  .Fld(18).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, _
                                                  .Fld(19).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, _
                                                  .Fld(5).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, _
                                                  .Fld(6).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(30).Dan, _
                                                  .Fld(30).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, _
                                                  .Fld(31).Retu, "", False)
                End If

                ' From here on, every field is cleared whatever the warehouse setting is.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(1).Dan, _
                                              .Fld(1).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, _
                                              .Fld(2).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, _
                                             .Fld(12).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(25).Dan, _
                                             .Fld(25).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, _
                                             .Fld(13).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(37).Dan, _
                                             .Fld(37).Retu, Decimal.Zero, False)
                ' Numeric and text fields are mixed in this block, so each field must stay with
                ' the setter of its own type. Moving a field to another setter changes the kind of
                ' value written, for example "" instead of 0.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(45).Dan, _
                                              .Fld(45).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(26).Dan, _
                                             .Fld(26).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, _
                                             .Fld(14).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(38).Dan, _
                                             .Fld(38).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, _
                                              .Fld(27).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(15).Dan, _
                                              .Fld(15).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(39).Dan, _
                                              .Fld(39).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(28).Dan, _
                                             .Fld(28).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, _
                                             .Fld(16).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(40).Dan, _
                                             .Fld(40).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(29).Dan, _
                                             .Fld(29).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, _
                                             .Fld(17).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(41).Dan, _
                                             .Fld(41).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(51).Dan, _
                                              .Fld(51).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(44).Dan, _
                                              .Fld(44).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(49).Dan, _
                                              .Fld(49).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(46).Dan, _
                                              .Fld(46).Retu, "", False)
                ' Field 50 and the later fields 53 to 57, 63, 64 and 69 use the integer setter
                ' with 0, unlike the decimal fields around them.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, _
                                             .Fld(50).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, _
                                             .Fld(24).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, _
                                             .Fld(11).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(36).Dan, _
                                             .Fld(36).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(52).Dan, _
                                              .Fld(52).Retu, "", False)
                ' Fields 64 and 63 are written in descending order here; as with the rest of the
                ' method, the sequence follows the listing, not the index.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(64).Dan, _
                                             .Fld(64).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(63).Dan, _
                                             .Fld(63).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(53).Dan, _
                                             .Fld(53).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(54).Dan, _
                                             .Fld(54).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(55).Dan, _
                                             .Fld(55).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(56).Dan, _
                                             .Fld(56).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(57).Dan, _
                                             .Fld(57).Retu, 0, False)
                ' Field 58 and fields 59 to 62 further down use the decimal setter, although
                ' fields 53 to 57 just before them are integers.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(58).Dan, _
                                             .Fld(58).Retu, Decimal.Zero, False)
                ' Fields 65 and 66 are text cells, placed between the integer and decimal fields
                ' of the same index range.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(65).Dan, _
                                              .Fld(65).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(66).Dan, _
                                              .Fld(66).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, _
                                             .Fld(69).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(59).Dan, _
                                             .Fld(59).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(60).Dan, _
                                             .Fld(60).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(61).Dan, _
                                             .Fld(61).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(62).Dan, _
                                             .Fld(62).Retu, Decimal.Zero, False)

            End With

            ' This call is reached only after every clearing call above has succeeded, because an
            ' exception jumps straight to Catch and skips it. It gets the same first row, so it
            ' works on the record that was just cleared.
            SpdSetCellState_OneLine(PI_FirstRow)

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method itself, so the message names this
            ' class and this method. ReflectedType gives the type through which the method was
            ' obtained.
            Dim frame As StackFrame = New StackTrace().GetFrame(0)
            ' The message puts the exception text first, then a blank line, then the type name and
            ' the method name on separate lines.
            S_MSG = ex.Message & vbCrLf & vbCrLf & frame.GetMethod.ReflectedType.ToString() & vbCrLf & frame.GetMethod.Name

        Finally
            ' The Finally block runs on both the success path and the failure path, but the dialog
            ' appears only when Catch has set the message. The exception is not rethrown, so the
            ' caller continues as if the call had returned normally.
            If S_MSG <> "" Then
                ' The form-wide constant C_GAMEN_NAME is the dialog caption, and the warning icon
                ' with an OK button is used whatever the exception type.
                MessageBox.Show(S_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


#End Region

End Class
