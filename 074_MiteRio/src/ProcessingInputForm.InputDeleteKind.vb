' Reacts to edits in the main spreadsheet: one method handles the delete checkbox of a record and
' the other handles a change of code in a record. Each record spans DanSuu sheet rows starting at
' PI_FirstRow, and m_SpdInfo.Fld(n) gives each field's row offset (Dan) and column (Retu) within
' that block. Both methods first rewrite the record's cells and lock or unlock them, then renumber
' and recalculate the scrap weight and totals. Any exception is caught and shown in a message box
' naming the method, so it never reaches the caller.
Imports MiteRio.ControlDefaults

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '共通項目設定
#Region "画面共通"

    'デンクデータ

#End Region

    'スプレッド設定
#Region "Spread関連"

    ''' <summary>
    ''' 行削除チェックボックスon
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)
        ' errRtn stays empty unless Catch fills it, so the Finally block shows a message only
        ' after a failure.
        Dim errRtn As String = ""

        Try
            ' Fld(0) is the delete checkbox, and its value decides which of the two branches runs.
            With m_SpdInfo
                '削除チェックチェック
                If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu) = True Then
                    '次単のデータ入力されていない場合、入力禁止にする
                    For i As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Every displayed column right of the checkbox is locked across all rows
                        ' of the record, while the checkbox itself stays editable. With DanSuu 2,
                        ' Fld(0).Retu 1 and ColCnt_Dsp 10, this covers rows PI_FirstRow to
                        ' PI_FirstRow+1 and columns 2 to 9.
                        For k As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            SpdComm.SetCellState_Editable(spd1_Main, i, k, False, Color.Empty)
                        Next
                    Next
                    ' Painting the whole range after the per-cell calls makes the deleted-row
                    ' color win over whatever color those calls left.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                Else
                    ' The blanket locked color is applied first and SpdSetCellState_OneLine runs
                    ' after it, so that method's per-cell settings take precedence.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = lockedBackColor
                    SpdSetCellState_OneLine(PI_FirstRow)
                End If

                ' These run on both branches, so numbering, scrap weight and totals follow the new
                ' checkbox state.
                SpdReNumber()
                RefreshScrapJur_Genka()     'スクラップ重量再計算 2015.08.01

                RefreshTotal(PI_FirstRow)
            End With
        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the current method, so the message shows this
            ' class and method name.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errRtn = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod().ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
        Finally
            If errRtn <> "" Then
                MessageBox.Show(errRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' デンクコード変更時
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim errRtn As String = ""
        Dim DenkuCode As String
        Dim DenkuIdx As Integer
        Dim DenkuName As String
        Dim SuryoPrcs As Decimal = 0
        Dim SuryoPrcsKg As Decimal = 0
        Dim PCShrKbnSlctd As String = ""
        Dim TankaPrcs As Decimal = 0
        Dim KinPrcs As Decimal
        Dim TkmSbt As FKDef.genmKngHsuFl
        Try
            With m_SpdInfo
                '画面の項目チェック

                '行の解除・終了される場合
                'データのクリアー、また、次行以降の解除・ボタンの使用禁止

                DenkuCode = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu)
                ' DenkuIdx locates the entry in m_DenkuMac for the code in Fld(30). That entry
                ' supplies the SUR_FUGO and TANKA_FUGO factors used below.
                DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuMac, DenkuCode)
                DenkuName = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)

                SuryoPrcs = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                SuryoPrcsKg = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                Dim SijiKgs As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)
                PCShrKbnSlctd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu)
                TankaPrcs = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu)

                Dim iDan As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu)
                iDan = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu)

                Dim AmjPrcsZar As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(C_ZAIFIELD_COLS).Dan, .Fld(C_ZAIFIELD_COLS).Retu)
                Dim SuryoFugo As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu)
                Dim TankaFugo As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)
                TkmSbt = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu), FKDef.genmKngHsuFl)

                '数量は最大値・最小値にしかならさない
                SuryoPrcs = Math.Abs(SuryoPrcs) * m_DenkuMac(DenkuIdx).SUR_FUGO
                ' Quantity (Fld 20), kg quantity (Fld 21) and unit price (Fld 24) become their
                ' absolute value times the entry's factor and are written back. For example, a
                ' quantity of 5 or -5 with a factor of -1 becomes -5 either way.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, SuryoPrcs)
                SuryoPrcsKg = Math.Abs(SuryoPrcsKg) * m_DenkuMac(DenkuIdx).SUR_FUGO
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, SuryoPrcsKg)
                TankaPrcs = Math.Abs(TankaPrcs) * m_DenkuMac(DenkuIdx).TANKA_FUGO
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, TankaPrcs)

                ' Fields 2 and 3 and numeric fields 44 to 48 are cleared, so values chosen under
                ' the previous code do not carry over.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")                 '単価区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")                 '作業コード

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(44).Dan, .Fld(44).Retu, 0)               '単価区分(数値)   2013.06.24
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(45).Dan, .Fld(45).Retu, 0)               '作業コード（数値）   2013.06.24
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(46).Dan, .Fld(46).Retu, 0)               '良品数量（袋Brl） 2013.07.18
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, 0)               '最大分類数値  2014.07.03
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, 0)               '最大分類数値  2014.07.03

                ' These four fields are reset only for this one code; for every other code they
                ' keep their values.
                If DenkuCode = "K14" Then                   'borboton 2014.09.18
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, 0)                   '金蒸着フラグ
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "")                   '金蒸着工場コード
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0)                   '金蒸着区分
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, 0)                   '金蒸着入力フラグ
                End If

                '加工人件費変更
                AutoCalc_Kin(PCShrKbnSlctd, SuryoPrcs, SuryoPrcsKg, TankaPrcs, TkmSbt, KinPrcs)
                ' AutoCalc_Kin gets the values after the sign change, so the amount follows the
                ' new sign. Its result comes back in KinPrcs and is stored in Fld(25).
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, KinPrcs)

                ' 仮原価計算
                SpdInput_On_Genka(PI_FirstRow, False)

                '行が追加された場合
                If PI_FirstRow >= m_SpdInfo.DanSuu Then
                    '削除区分が・・のままであれば
                    '修正モードのままであれば
                    Dim iSaknZumiKbn As Integer
                    ' For any record after the first, Fld(5) of the preceding record (PI_FirstRow
                    ' - DanSuu) is read. If this record's Fld(5) is MODOSU or UP, it takes the
                    ' preceding record's value; any other value is left unchanged.
                    iSaknZumiKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                    Dim iUgoKbn As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                    If iUgoKbn = CInt(IncDef.UGOKBN.MODOSU) Or iUgoKbn = CInt(IncDef.UGOKBN.UP) Then
                        SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, iSaknZumiKbn)
                    End If
                Else
                    ' The first record (PI_FirstRow < DanSuu) always gets UP in Fld(5).
                    SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, CInt(IncDef.UGOKBN.UP))
                End If

                ' Cell states are reapplied only after all field values above have been rewritten.
                SpdSetCellState_OneLine(PI_FirstRow)

                '行が追加された場合
                If m_GamenKyoka.RowAdd AndAlso PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                    '行解除の場合
                    If m_GamenKyoka.RowDel Then
                        '削除ボタンも押下可能
                        With .Fld(0)
                            ' This runs only when deleting rows is also permitted, and it sets
                            ' both Locked and the editable state on this record's checkbox cell.
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True, Color.Empty)
                        End With
                    End If
                    ' This block runs only when adding rows is permitted and PI_FirstRow is the
                    ' start of the last record (RowCount - DanSuu). Editing the last record
                    ' therefore appends a new record at the end and renumbers all records.
                    SpdAddNewRow(spd1_Main.RowCount)
                    SpdReNumber()
                End If
                ' The scrap weight is recalculated after any append, and then RefreshBCGentanka
                ' runs for this record.
                RefreshScrapJur_Genka()     'スクラップ重量再計算 2015.08.01

                RefreshBCGentanka(PI_FirstRow)

                ' Passing False skips only RefreshTotal; every step above still runs.
                If PI_RefreshTotal = True Then
                    RefreshTotal(PI_FirstRow)
                End If
            End With
        Catch ex As Exception
            ' Errors are handled the same way as in the checkbox handler: the message names this
            ' method and is shown from Finally.
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            errRtn = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod().ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
        Finally
            If errRtn <> "" Then
                MessageBox.Show(errRtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
