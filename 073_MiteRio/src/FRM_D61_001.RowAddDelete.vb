' Handles inserting a record block into spd1_Main and reacting when a block's delete checkbox is
' toggled. SpdAddNewRow inserts the block through AddNewRow, decides whether its first-column
' checkbox can be edited, and shows or hides the block's second and third rows from flags.
' SpdInput_On_DelChk locks and recolors a checked block, or restores an unchecked one through
' SpdSetCellState_OneLine, then renumbers. Both methods use the m_SpdInfo layout (Fld Dan/Retu
' offsets, DanSuu, ColCnt_Dsp) and show exceptions in a message box instead of rethrowing.
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    ''' <summary>行追加処理</summary>
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)

        Dim WW_Err As String = ""

        Try

            '各列の設定を行う

            '-----------------------------------
            '列挿入
            '-----------------------------------
            Call AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            '-----------------------------------
            '行ロック制御
            '-----------------------------------
            With m_SpdInfo

                '明細欄を新規追加した場合
                If m_GamenKyoka.RowDel = True AndAlso PI_RowPos < spd1_Main.RowCount - .DanSuu Then
                    'データあり

                    '明細(1列目はロックしない)
                    With .Fld(0)
                        ' Reached only with RowDel permission and a block that starts before the
                        ' final DanSuu rows. For example, with RowCount 30 and DanSuu 3, positions
                        ' 0 to 26 pass. The checkbox cell is both unlocked and marked editable.
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False '明細の1列目は非ロック（削除CHECK）
                        Call SetCellState_Editable(spd1_Main, (PI_RowPos + .Dan), .Retu, True)
                    End With

                Else
                    'データなし

                    With .Fld(0)
                        ' Otherwise the checkbox is locked, so a block at the end or one without
                        ' deletion permission cannot be flagged.
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True '明細の1列目もロック（削除CHECK）
                        Call SetCellState_Editable(spd1_Main, (PI_RowPos + .Dan), .Retu, False)
                    End With
                End If

                ' WW_Row starts at the block's first row. When the second row is hidden it moves
                ' to PI_RowPos + 1, which then gets a top-only black border across columns 0 to
                ' ColCnt_Dsp - 1.
                Dim WW_Row As Integer = PI_RowPos

                '...項目行は非表示
                spd1_Main.Rows(PI_RowPos + 1).Visible = gkinoPRD_INPUT_KOU_ROW

                If Not spd1_Main.Rows(PI_RowPos + 1).Visible Then
                    WW_Row += 1
                    '...罫線の再設定
                    spd1_Main.Cells(WW_Row, 0, WW_Row, .ColCnt_Dsp - 1).Border = New LineBorder(Color.Black, 1, False, True, False, False)
                End If
            End With

            '項目行(品名)の表示・非表示
            spd1_Main.Rows(PI_RowPos + 2).Visible = gkinoPRD_INPUT_NYU_ROW

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method that failed.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '現在の関数名を取得
            Dim strFncName As String = st.GetMethod().ReflectedType.ToString & vbNewLine &
                                       st.GetMethod().Name
            WW_Err = ex.Message + vbNewLine + vbNewLine + strFncName
        Finally
            ' WW_Err stays empty unless the Catch ran, so the box appears only on failure.
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>削除チェック時処理</summary>
    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

        Dim WW_Err As String = ""

        Try
            With m_SpdInfo

                ' Reads the block's checkbox, found at its row offset Fld(0).Dan.
                If CBool(GetCellValue_Boolean(spd1_Main, (PI_FirstRow + .Fld(0).Dan), .Fld(0).Retu)) = True Then
                    'チェックONの場合

                    '明細(2列目からロックする)～(3段目行)
                    For i As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1
                        ' Starts one column after the checkbox, so the checkbox stays editable and
                        ' can be unchecked again.
                        For j As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1
                            Call SetCellState_Editable(spd1_Main, i, j, False)
                        Next
                    Next

                    ' Fld(47)'s cell is also locked directly, in addition to the editable flag.
                    spd1_Main.Cells(PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu).Locked = True
                    ' The range covers every row of the block, from the column after the checkbox
                    ' to the last displayed column.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = spdDeathRowBackColor
                Else
                    'チェックOFFの場合
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = lockedBackColor

                    '1行分(画面表示分)スプレッドの入力可・不可、背景色をセットする
                    Call SpdSetCellState_OneLine(PI_FirstRow)
                End If

                '末尾再採番
                Call SpdReNumber()

            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '現在の関数名を取得
            Dim strFncName As String = st.GetMethod().ReflectedType.ToString & vbNewLine &
                                       st.GetMethod().Name
            WW_Err = ex.Message + vbNewLine + vbNewLine + strFncName
        Finally
            ' Shared failure path. Renumbering is skipped if an earlier step threw.
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
