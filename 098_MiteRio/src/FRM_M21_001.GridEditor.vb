' Loads master records into a spread grid once the background load finishes, then lets the user
' edit cells through one floating editor control placed over the active cell. The completion
' handler picks the columns, widths, text lengths and data list from m_curTaisyo, fills the rows,
' locks cells and appends a blank input row. Cell and scroll events drive ShowEditor, which picks
' a control through SetEditor (and SetItiranCboList for combo columns) and places it over the
' cell. LeaveCell calls HideEditor, which writes the editor's value back through
' CellUpdateFromEditor. The handlers share m_curRow, m_curCol, m_curEditor and m_SpdMouseDownFlg,
' and ShowEditor must set the position before SetEditor reads it.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.ComponentModel

Partial Public Class FRM_M21_001

    Inherits FRM_COM01_001

#Region "コントロール定数定義"
#End Region


#Region "データセット用変数"
    ' 編集する結果を受け取る変数
#End Region

#Region "クラス変数"

#End Region

#Region "コントロール"
#End Region

    ''' <summary>
    ''' 画面初期処理
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        ' Collects the text of any exception; the Finally block shows it once, after the form has
        ' been re-enabled.
        Dim msgErr As String = ""
        Try
            ' バックグラウンド処理が無事正常に動いてたらデータに取得した値を設定

            Dim result As Integer
            ' Reading e.Result rethrows if the background work raised an error, so that case ends
            ' in the Catch below; otherwise a negative status marks a failed load.
            result = CInt(e.Result)

            ' On a failed load the screen switches to the error mode and returns to the top menu;
            ' Exit Sub still runs Finally, so the form is re-enabled and the progress display
            ' ends.
            If result < 0 Then
                Call SubChangeMode(MyMode.InitErr)

                ' エラーの場合はTOPメニューへ
                Call FK01.FK01_FncToTopGamenEx(Handle, msgErr)
                Exit Sub
            End If


            ' The panel is shown only after a successful load.
            pnl1.Visible = True

            ' These column indices are shared with the editor methods. Column 11 holds the
            ' registration date, and a blank value there marks a row not yet saved. SetEditor
            ' tests column 11 directly, so m_trkCol must stay 11.
            m_chgCol = 0               ' "変更フラグ"
            m_delCol = 1               ' "削除フラグ"
            m_cdCol = 2                ' "コード"
            m_nmCol = 3                ' "名称"

            m_trkCol = 11              ' "登録日付"

            '画面表示権限の確認
            If MDL_M21_Main.m_kengenHyj = False And
                MDL_M21_Main.m_kengenEdt = False And
                MDL_M21_Main.m_kengenDel = False Then

                ' Without view, edit or delete permission the grid is left unfilled, but the blank
                ' input row and the mode change below still run.
                MessageBox.Show("権限がないのでデータを表示できません", "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Else

                ' The MaxLength values bound what the code and name editors accept for each kind
                ' of record. Code lengths range from 3 to 15 characters.
                Select Case m_curTaisyo

                    Case enmTaisyo.TkBnr
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 10

                    Case enmTaisyo.SkBnr
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 10

                    Case enmTaisyo.HnBnr1, enmTaisyo.HnBnr2
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 14

                    Case enmTaisyo.HnBnr3, enmTaisyo.HnBnr4, enmTaisyo.HnBnr5, enmTaisyo.HnBnr6
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 14

                    Case enmTaisyo.SoBnr
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 10

                    Case enmTaisyo.Tiku
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 10

                    Case enmTaisyo.Tani
                        txtItiranCd.MaxLength = 3
                        txtItiranNm.MaxLength = 4

                    Case enmTaisyo.Keisyo
                        txtItiranCd.MaxLength = 3
                        txtItiranNm.MaxLength = 4

                    Case enmTaisyo.MitTeki
                        txtItiranCd.MaxLength = 3
                        txtItiranNm.MaxLength = 40

                    Case enmTaisyo.Tekiyou
                        txtItiranCd.MaxLength = 7
                        txtItiranNm.MaxLength = 20

                        ' 名称2
                        txtItiranNm2.MaxLength = 20
                        ' Only the Tekiyou kind uses the second name, in grid column 4. Its format
                        ' is cleared and the IME opens in hiragana.
                        With txtItiranNm2
                            .Format = ""
                            .ImeMode = ImeMode.Hiragana
                        End With

                    Case enmTaisyo.Kousyu
                        txtItiranCd.MaxLength = 15
                        txtItiranNm.MaxLength = 20

                    Case enmTaisyo.Keijou
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 20
                    Case enmTaisyo.TokskRank
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 20

                    Case enmTaisyo.Hyoumen
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 20

                    Case enmTaisyo.KakouSyu
                        txtItiranCd.MaxLength = 4
                        txtItiranNm.MaxLength = 20

                End Select


                ' スプレッドにデータを設定
                With spdMaster.ActiveSheet
                    ' 列数の設定
                    .ColumnCount = 15

                    ' 7列目は非表示
                    .Columns(7).Visible = False

                    ' 項目に指定された欄の表示・非表示
                    Select Case m_curTaisyo

                        ' Column use across kinds: 4 is the second name, 5 metuke, 6 hijyu, 8 the
                        ' combo name whose code sits in hidden column 7, and 10 the
                        ' default-setting name whose code is in column 9. RowCount is taken from
                        ' the list for the current kind, so each list item gets one row.
                        Case enmTaisyo.MitTeki
                            .ColumnCount = 15
                            .Columns(4).Visible = False
                            .Columns(5).Visible = False
                            .Columns(6).Visible = False
                            .Columns(8).Visible = False

                            ' 行数の設定
                            .RowCount = m_MitTekiData.Count

                        Case enmTaisyo.Tekiyou
                            .ColumnCount = 15
                            .Columns(4).Visible = True
                            .Columns(4).Label = "名称２"
                            .Columns(5).Visible = False
                            .Columns(6).Visible = False
                            .Columns(8).Visible = False

                            ' 行数の設定
                            .RowCount = m_tekiyouData.Count

                        Case enmTaisyo.Kousyu
                            .ColumnCount = 15
                            .Columns(4).Visible = False
                            .Columns(5).Visible = False
                            .Columns(6).Visible = True
                            .Columns(8).Visible = False
                            ' 行数の設定
                            .RowCount = m_kousyuData.Count

                        Case enmTaisyo.Keijou
                            .ColumnCount = 15
                            .Columns(4).Visible = False
                            .Columns(5).Visible = False
                            .Columns(6).Visible = False
                            .Columns(8).Visible = True
                            ' 行数の設定
                            .RowCount = m_keijouData.Count

                        Case enmTaisyo.Hyoumen
                            .ColumnCount = 15
                            .Columns(4).Visible = False
                            .Columns(5).Visible = True
                            .Columns(6).Visible = False
                            .Columns(8).Visible = False
                            ' 行数の設定
                            .RowCount = m_HyoumenData.Count

                        Case Else
                            .ColumnCount = 15
                            .Columns(4).Visible = False
                            .Columns(5).Visible = False
                            .Columns(6).Visible = False
                            .Columns(8).Visible = False
                            ' 行数の設定
                            .RowCount = m_bnrData.Count

                    End Select

                    ' The code column is widened only for Kousyu, whose codes allow up to 15
                    ' characters.
                    If m_curTaisyo = enmTaisyo.Kousyu Then
                        .Columns(2).Width = 120
                    Else
                        .Columns(2).Width = 50
                    End If

                    ' The name column width follows the name MaxLength chosen above, for example
                    ' 55 for the 4-character names and 300 for the 40-character MitTeki names.
                    If m_curTaisyo = enmTaisyo.Tani Or
                       m_curTaisyo = enmTaisyo.Keisyo Then
                        .Columns(3).Width = 55
                    ElseIf m_curTaisyo = enmTaisyo.MitTeki Then
                        .Columns(3).Width = 300
                        .Columns(10).Width = 90
                    ElseIf (m_curTaisyo = enmTaisyo.HnBnr1 Or
                            m_curTaisyo = enmTaisyo.HnBnr2 Or
                            m_curTaisyo = enmTaisyo.HnBnr3 Or
                            m_curTaisyo = enmTaisyo.HnBnr4 Or
                            m_curTaisyo = enmTaisyo.HnBnr5 Or
                            m_curTaisyo = enmTaisyo.HnBnr6) Then
                        .Columns(3).Width = 150
                    ElseIf m_curTaisyo = enmTaisyo.Tekiyou Then
                        .Columns(3).Width = 160
                        .Columns(4).Width = 160

                    ElseIf m_curTaisyo = enmTaisyo.Kousyu Or
                          m_curTaisyo = enmTaisyo.Keijou Or
                          m_curTaisyo = enmTaisyo.TokskRank Or
                          m_curTaisyo = enmTaisyo.Hyoumen Or
                          m_curTaisyo = enmTaisyo.KakouSyu Then
                        .Columns(3).Width = 160
                    Else
                        .Columns(3).Width = 95
                    End If

                    ' Column 10 shows the default-setting name only for MitTeki.
                    If m_curTaisyo <> enmTaisyo.MitTeki Then
                        .Columns(10).Visible = False
                    Else
                        .Columns(10).Visible = True
                    End If

                    ' With no rows, the styling, the filling and the cell lock are skipped; the
                    ' ranges below use RowCount - 1 and need at least one row.
                    If .RowCount = 0 Then
                    Else
                        ' スタイルの設定と値の設定

                        .Cells(0, 1, .RowCount - 1, 1).StyleName = "styDelBtn"
                        ' The text style covers columns 2 through the last column. It is applied
                        ' first, so the styles set next replace it for columns 6, 5 and 14.
                        .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT

                        .Cells(0, 6, .RowCount - 1, 6).StyleName = C_STYLENAME_HIJYU

                        .Cells(0, 5, .RowCount - 1, 5).StyleName = C_STYLENAME_METUKE

                        .Cells(0, 14, .RowCount - 1, 14).StyleName = C_STYLENAME_INTEGER

                        If m_curTaisyo = enmTaisyo.MitTeki Then
                            ' MitTeki rows keep the default-setting code as text in column 9 and
                            ' its looked-up name in column 10. The code is one column left of its
                            ' name, which SetItiranCboList and CellUpdateFromEditor read as PI_Col
                            ' - 1.
                            For i As Integer = 0 To m_MitTekiData.Count - 1

                                .SetValue(i, 2, m_MitTekiData(i).CD)
                                .SetValue(i, 3, m_MitTekiData(i).NM)

                                .SetValue(i, 9, CStr(m_MitTekiData(i).DEF_SET))
                                .SetValue(i, 10, MstDef.GetValListNm(MDL_M21_Main.m_listDefSet, CInt(m_MitTekiData(i).DEF_SET)))

                                .SetValue(i, 11, m_MitTekiData(i).TRK_YMD)
                                .SetValue(i, 12, m_MitTekiData(i).MNT_YMD)
                                .SetValue(i, 13, m_MitTekiData(i).INPMAN_RM)
                                .SetValue(i, 14, m_MitTekiData(i).CNTER)

                            Next

                        ElseIf m_curTaisyo = enmTaisyo.Tekiyou Then
                            'データ列挙(適用区分)

                            For i As Integer = 0 To m_tekiyouData.Count - 1

                                ' Tekiyou rows fill both name columns, 3 and 4.
                                .SetValue(i, 2, m_tekiyouData(i).CD)
                                .SetValue(i, 3, m_tekiyouData(i).NM1)
                                .SetValue(i, 4, m_tekiyouData(i).NM2)

                                .SetValue(i, 11, m_tekiyouData(i).TRK_YMD)
                                .SetValue(i, 12, m_tekiyouData(i).MNT_YMD)
                                .SetValue(i, 13, m_tekiyouData(i).INPMAN_RM)
                                .SetValue(i, 14, m_tekiyouData(i).CNTER)

                            Next

                        ElseIf m_curTaisyo = enmTaisyo.Kousyu Then
                            'データ列挙(工種)

                            For i As Integer = 0 To m_kousyuData.Count - 1

                                ' Kousyu rows also carry hijyu in column 6, which SetEditor edits
                                ' with the numeric control.
                                .SetValue(i, 2, m_kousyuData(i).KOUSYU_CD)
                                .SetValue(i, 3, m_kousyuData(i).KOUSYU_NM)
                                .SetValue(i, 6, m_kousyuData(i).HIJYU)

                                .SetValue(i, 11, m_kousyuData(i).TRK_YMD)
                                .SetValue(i, 12, m_kousyuData(i).MNT_YMD)
                                .SetValue(i, 13, m_kousyuData(i).INPMAN_RM)
                                .SetValue(i, 14, m_kousyuData(i).CNTER)

                            Next

                        ElseIf m_curTaisyo = enmTaisyo.Hyoumen Then
                            'データ列挙(表面)

                            For i As Integer = 0 To m_HyoumenData.Count - 1

                                ' Hyoumen rows also carry metuke in column 5.
                                .SetValue(i, 2, m_HyoumenData(i).HYOMEN_CD)
                                .SetValue(i, 3, m_HyoumenData(i).HYOMEN_NM)
                                .SetValue(i, 5, m_HyoumenData(i).METUKE)
                                .SetValue(i, 11, m_HyoumenData(i).TRK_YMD)
                                .SetValue(i, 12, m_HyoumenData(i).MNT_YMD)
                                .SetValue(i, 13, m_HyoumenData(i).INPMAN_RM)
                                .SetValue(i, 14, m_HyoumenData(i).CNTER)

                            Next
                        ElseIf m_curTaisyo = enmTaisyo.Keijou Then
                            'データ列挙(形状)

                            For i As Integer = 0 To m_keijouData.Count - 1

                                .SetValue(i, 2, m_keijouData(i).KEIJOU_CD)
                                .SetValue(i, 3, m_keijouData(i).KEIJOU_NM)

                                ' Keijou rows keep the numeric code in hidden column 7 and its
                                ' looked-up name in column 8, the same code-left-of-name pairing
                                ' used by the combo editor.
                                .SetValue(i, 7, CInt(m_keijouData(i).JUR_KEI_FL))
                                .Cells(i, 8).Text = MstDef.GetValListNm(MDL_M21_Main.m_listJurKeiFl, CInt(m_keijouData(i).JUR_KEI_FL))

                                .SetValue(i, 11, m_keijouData(i).TRK_YMD)
                                .SetValue(i, 12, m_keijouData(i).MNT_YMD)
                                .SetValue(i, 13, m_keijouData(i).INPMAN_RM)
                                .SetValue(i, 14, m_keijouData(i).CNTER)

                            Next
                        Else

                            ' Every other kind is filled from m_bnrData with only the code, name
                            ' and bookkeeping columns.
                            For i As Integer = 0 To m_bnrData.Count - 1

                                .SetValue(i, 2, m_bnrData(i).CD)
                                .SetValue(i, 3, m_bnrData(i).NM)

                                .SetValue(i, 11, m_bnrData(i).TRK_YMD)
                                .SetValue(i, 12, m_bnrData(i).MNT_YMD)
                                .SetValue(i, 13, m_bnrData(i).INPMAN_RM)
                                .SetValue(i, 14, m_bnrData(i).CNTER)

                            Next

                        End If

                        ' スプレッドのセルロック設定
                        If Me.SetSpdCellLock(0, .RowCount - 1, msgErr) < 0 Then
                            ' A cell-lock failure leaves here before the input row is added and
                            ' before the mode changes; Finally still runs.
                            Exit Sub
                        End If

                    End If


                End With
            End If

            ' 追加行の作成
            If SpdAddRow() < 0 Then
                ' SpdAddRow appends the blank input row; a negative result means failure and stops
                ' setup before the mode change.
                Exit Sub
            End If

            ' Activating the name column and scrolling to top-left brings row 0 fully into view.
            ' The active cell then moves to the delete column, where SetEditor assigns no editor.
            If Me.spdMaster.ActiveSheet.RowCount > 0 Then
                ' 最初の項目名にフォーカス
                Me.spdMaster.ActiveSheet.SetActiveCell(0, m_nmCol)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                Me.spdMaster.ActiveSheet.SetActiveCell(0, m_delCol)
                Me.spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

                ' ShowEditor calls ShowSetumei only when the position changes. When m_curRow and
                ' m_curCol are already 0 and 1 it skips that call, so the explicit call that
                ' follows is needed.
                ShowEditor(0, m_delCol)
                ShowSetumei(0, m_delCol)
            End If

            ' 画面の状態をロードモードに
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception

            ' Frame 0 is this method, so the message carries the exception text plus this class
            ' and method name.
            Dim frmStack As StackFrame = New StackTrace().GetFrame(0)
            msgErr = ex.Message & vbCrLf & vbCrLf & frmStack.GetMethod.ReflectedType.ToString _
                        & vbCrLf & frmStack.GetMethod.Name

        Finally

            'コントロールの利用可否指定
            Me.Enabled = True
            'Cursorの制御
            Me.Cursor = Cursors.Default

            ' プログレスバーエンドドライブ
            Ani_ProgressRev1.EndDsp()

            ' The one place errors are shown, after the form is re-enabled and the cursor is
            ' restored.
            If Not msgErr = "" Then
                MessageBox.Show(msgErr, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#Region "スプレッドイベント"

    ''' <summary>
    '''  ボタンがクリックされたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdMaster.ButtonClicked

        ' Any button-cell click recolors the lines and marks the screen as changed; no cell value
        ' is compared here.
        Call SetLineBackColor()
        Call SubChangeMode(MyMode.Changed)

    End Sub

    ''' <summary>
    ''' 列幅が変わった
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdMaster.ColumnWidthChanged

        ' Keeps the floating editor aligned with its cell after a column resize.
        ResizeEditor()

    End Sub

    ''' <summary>
    ''' 行の高さが変わった
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_RowHeightChanged(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdMaster.RowHeightChanged

        ' Same alignment after a row height change.
        ResizeEditor()

    End Sub


    ''' <summary>
    ''' スプレッドにフォーカスがきた時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdMaster.Enter

        ' MouseDown sets the flag. When focus reaches the grid without a mouse press, it is handed
        ' on to the current editor if that editor is visible and enabled. After a mouse press,
        ' focus stays on the grid.
        If m_SpdMouseDownFlg = False Then
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If

        ' The flag is cleared so it affects only this one focus change.
        m_SpdMouseDownFlg = False

        ' The help text is refreshed for the stored position every time the grid gains focus.
        Call ShowSetumei(m_curRow, m_curCol)

    End Sub

    ''' <summary>
    ''' スプレッド内でセルが選択された
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_EnterCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdMaster.EnterCell

        ' Entering a cell clears the mouse flag and opens the editor for that cell.
        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column)

    End Sub

    ''' <summary>
    ''' キー押下イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdMaster.KeyDown

        ' Key handling is delegated entirely to FncItiranKeyDown.
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' スプレッド内でセルを離れる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdMaster.LeaveCell

        ' Leaving a cell commits and hides the editor before the next cell's EnterCell opens a new
        ' one.
        m_SpdMouseDownFlg = False

        HideEditor()

    End Sub

    ''' <summary>
    ''' スクロールした場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_LeftChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdMaster.LeftChange

        ' Horizontal scrolling moves only non-frozen columns, so the editor is repositioned only
        ' when it sits in one of them.
        If Not (m_curEditor Is Nothing) Then
            If m_curCol >= spdMaster.ActiveSheet.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If

    End Sub

    ''' <summary>
    ''' スプレッド上でマウスクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdMaster.MouseDown

        ' Read and cleared by spdMaster_Enter, and cleared again by EnterCell and LeaveCell.
        m_SpdMouseDownFlg = True

    End Sub

    ''' <summary>
    ''' スクロールした場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spdMaster_TopChange(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdMaster.TopChange

        ' Vertical scrolling moves only non-frozen rows, so the editor is repositioned only when
        ' its row is one of them.
        If Not (m_curEditor Is Nothing) Then
            If m_curRow >= spdMaster.ActiveSheet.FrozenRowCount Then
                ResizeEditor()
            End If
        End If

    End Sub

#End Region

#Region "エディタ関係の処理"

    ''' <summary>
    ''' エディタ表示
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim msgErr As String = ""

        Try
            ' Positions outside the sheet are ignored. For example, calls made while RowCount is 0
            ' return without changing any state.
            If PI_Row < 0 Or PI_Row >= spdMaster.ActiveSheet.RowCount Then Exit Sub
            If PI_Col < 0 Or PI_Col >= spdMaster.ActiveSheet.ColumnCount Then Exit Sub

            '現在位置の設定
            If m_curCol <> PI_Col Or m_curRow <> PI_Row Then
                ' The stored position is what SetEditor, ResizeEditor and the editor events use.
                m_curCol = PI_Col
                m_curRow = PI_Row
                Call ShowSetumei(PI_Row, PI_Col)
            End If

            ' エディタを設定
            m_curEditor = Nothing

            ' スプレッドのアクティブセルの設定
            spdMaster.ActiveSheet.SetActiveCell(PI_Row, PI_Col)
            ' The cell is scrolled into view before its rectangle is measured below.
            spdMaster.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            '登録済み行かを判断
            If spdMaster.ActiveSheet.Cells(PI_Row, m_trkCol).Text = "" Then

                '追加権限がない場合は処理しない
                If MDL_M21_Main.m_kengenAdd = False Then
                    ' An unsaved row is one with a blank registration date, and editing it needs
                    ' add permission. Returning here leaves m_curEditor as Nothing, so Finally
                    ' gives focus to the grid.
                    Exit Sub
                End If

            Else

                '編集権限がない場合は処理しない
                If MDL_M21_Main.m_kengenEdt = False Then
                    ' A saved row needs edit permission.
                    Exit Sub
                End If

                'コードカラムは編集できない(PK)
                If PI_Col = m_cdCol Then
                    ' The code of a saved row cannot change, because it is the row's key.
                    Exit Sub
                End If

            End If


            'コントロールの設定
            Call SetEditor()

            ' SetEditor leaves m_curEditor as Nothing for locked cells and for columns without an
            ' editor.
            If Not m_curEditor Is Nothing Then

                ' Combo editors are skipped because SetItiranCboList has already selected the
                ' matching item.
                If Not TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    If TypeOf m_curEditor Is Ctl_GcColorNum Then
                        ' The numeric editor takes the cell's Value as a Decimal; CDec turns a
                        ' Nothing value into 0.
                        CType(m_curEditor, Ctl_GcColorNum).Value = CDec(spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Value)
                    Else
                        '編集コントロールに設定
                        m_curEditor.Text = spdMaster.ActiveSheet.Cells(PI_Row, PI_Col).Text
                    End If
                End If

                'セルの位置を取得
                Dim rect As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, PI_Row, PI_Col)
                ' The editor is inset 2 pixels on each side. For example, a cell at (100, 40)
                ' sized 80 by 20 gives an editor at (102, 42) sized 76 by 16.
                m_curEditor.Top = rect.Top + 2
                m_curEditor.Left = rect.Left + 2
                m_curEditor.Width = rect.Width - 4
                m_curEditor.Height = rect.Height - 4

                ' 表示
                m_curEditor.BringToFront()
                ' BringToFront keeps the editor above the grid before it is shown and focused.
                m_curEditor.Show()
                Me.ActiveControl = m_curEditor

            End If

        Catch ex As Exception

            Dim frmStack As StackFrame = New StackTrace().GetFrame(0)
            msgErr = ex.Message & vbCrLf & vbCrLf & frmStack.GetMethod.ReflectedType.ToString _
                        & vbCrLf & frmStack.GetMethod.Name

        Finally

            ' This block runs on every exit, including the permission returns. It shows any error
            ' and then focuses the editor if there is one, or the grid otherwise.
            If Not msgErr = "" Then
                MessageBox.Show(msgErr, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not m_curEditor Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdMaster
            End If
        End Try

    End Sub


    ''' <summary>
    ''' エディタのサイズ変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeEditor()

        'セルの位置を取得
        Dim rect As Rectangle = SpdComm.GetCellRectangle(spdMaster, spdMaster.ActiveSheet, m_curRow, m_curCol)

        ' A cell whose rectangle has a Left or Top of 0 or less is treated as scrolled out of
        ' view. HideEditor then also commits the editor's value.
        If rect.Left <= 0 Or rect.Top <= 0 Then
            'コントロールをすべて非表示
            Call HideEditor()
        Else
            If m_curEditor Is Nothing Then
                ' When the editor was hidden by an earlier scroll, it is reopened for the same
                ' cell once that cell is visible again.
                Call ShowEditor(m_curRow, m_curCol)
            Else
                'エディタの位置を設定
                m_curEditor.Top = rect.Top + 2

                ' Same 2-pixel inset as ShowEditor.
                m_curEditor.Left = rect.Left + 2
                m_curEditor.Width = rect.Width - 4
                m_curEditor.Height = rect.Height - 4
            End If
        End If

    End Sub

    ''' <summary>
    ''' エディタを設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()

        ' 編集可能かを確認
        Dim bEditFlg As Boolean = SpdComm.GetCellState_Editable(Me.spdMaster.ActiveSheet, m_curRow, m_curCol)

        ' セルが編集可能でない場合は編集コントロールを設定しない
        If bEditFlg = False Then
            ' Locked cells get no editor, so ShowEditor only positions the grid selection.
            m_curEditor = Nothing
            Exit Sub
        End If

        ' 項目に合わせて、コントロールを設定
        Select Case m_curCol

            ' Column 2 is editable only on unsaved rows; column 11 is the registration-date
            ' column.
            Case 2
                ' 未登録の行のみコードを編集可
                If spdMaster.ActiveSheet.Cells(m_curRow, 11).Text = "" Then
                    m_curEditor = txtItiranCd
                Else
                    m_curEditor = Nothing
                End If

            Case 3
                ' コントロールの設定
                txtItiranNm.ImeMode = ImeMode.Hiragana
                ' The name editor is switched to hiragana input each time it is chosen.
                m_curEditor = txtItiranNm

            ' Column 4 is only visible for Tekiyou.
            Case 4
                ' コントロールの設定
                m_curEditor = txtItiranNm2

            Case 6
                ' 比重の入力範囲と書式
                With Me.txtItiranHijyu
                    ' Hijyu accepts 0 to 9999.999999. The arguments 4 and 6 match the digit counts
                    ' of the maximum, 4 before and 6 after the point.
                    .orgMaxValue = 9999.999999D
                    .orgMinValue = 0D
                    .SetDisplayFields(6, ",")
                    .SetInputFields(4, 6, "")
                End With
                m_curEditor = Me.txtItiranHijyu

            Case 5
                ' 目付の入力範囲と書式
                With Me.txtItiranMetuke
                    ' Metuke accepts 0 to 9.999, with 1 digit before the point and 3 after,
                    ' matching the arguments 1 and 3.
                    .orgMaxValue = 9.999D
                    .orgMinValue = 0D
                    .SetDisplayFields(3, ",")
                    .SetInputFields(1, 3, "")
                End With
                m_curEditor = Me.txtItiranMetuke

            Case 8
                ' コントロールの設定
                SetItiranCboList(m_curRow, m_curCol)
                ' Columns 8 and 10 share one combo control, whose list is rebuilt for the current
                ' cell each time.
                m_curEditor = cboItiranCombo

            Case 10
                ' コントロールの設定
                SetItiranCboList(m_curRow, m_curCol)
                m_curEditor = cboItiranCombo

            ' All other columns, such as the flags, the hidden codes and the bookkeeping columns,
            ' get no editor.
            Case Else
                m_curEditor = Nothing

        End Select

    End Sub

#Region "コンボ設定"

    ''' <summary>
    ''' コンボリストセット
    ''' </summary>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        Dim msgErr As String = ""

        Try

            Dim i As Integer
            Dim valList As List(Of MstDef.gtypValList) = Nothing

            ' The shared position is set again, so a direct call also updates the state that
            ' CellUpdateFromEditor uses.
            m_curCol = PI_Col
            m_curRow = PI_Row

            'コンボボックスの中身をクリア
            cboItiranCombo.Items.Clear()

            'コンボのカラムによってリストを取得
            Select Case m_curCol
                ' Column 8 lists m_listJurKeiFl and column 10 lists m_listDefSet. Any other column
                ' leaves valList as Nothing and the combo empty.
                Case 8
                    valList = MDL_M21_Main.m_listJurKeiFl

                Case 10
                    valList = MDL_M21_Main.m_listDefSet

                Case Else
                    ' 何もしない
            End Select

            'コンボボックスのリストを設定
            If Not valList Is Nothing Then

                For i = 0 To valList.Count - 1
                    ' Each item shows the list name, and its Tag holds the list value.
                    ' CellUpdateFromEditor later reads that Tag back as the code.
                    cboItiranCombo.Items.Add(New GrapeCity.Win.Editors.ListItem(New SubItem(valList(i).nm, "", ContentAlignment.MiddleLeft, False, True)))

                    'アイテムの値を設定
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = valList(i).value

                Next i

            End If

            'スプレッドのコンボの位置にあるコードと一致するコンボをみつける
            Dim scl As Object = cboItiranCombo
            ' The item is selected by matching the code stored one column to the left, column 7
            ' for 8 or column 9 for 10.
            FK04.FK04_GetComboSelectIndex(scl, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception

            Dim frmStack As StackFrame = New StackTrace().GetFrame(0)
            msgErr = ex.Message & vbCrLf & vbCrLf & frmStack.GetMethod.ReflectedType.ToString _
                        & vbCrLf & frmStack.GetMethod.Name

        Finally

            If Not msgErr = "" Then
                MessageBox.Show(msgErr, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' エディタを非表示
    ''' </summary>
    ''' <param name="PI_SpdFocus">スプレッドにフォーカスを移すか</param>
    ''' <remarks></remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim msgErr As String = ""

        Try

            ' With no editor open there is nothing to commit or hide.
            If m_curEditor Is Nothing Then
                Exit Sub
            Else

                ' 隠す前に表示してるエディタへのデータセットと変更フラグの値をセット
                CellUpdateFromEditor()

                ' The commit above reads m_curEditor, so it runs before the editor is hidden and
                ' cleared. Focus moves to the grid here whatever PI_SpdFocus is.
                Me.ActiveControl = spdMaster

                m_curEditor.Hide()
                If PI_SpdFocus Then
                    Me.ActiveControl = spdMaster
                End If

                ' Clearing the reference lets ResizeEditor and spdMaster_Enter see that no editor
                ' is open.
                m_curEditor = Nothing

            End If

        Catch ex As Exception

            Dim frmStack As StackFrame = New StackTrace().GetFrame(0)
            msgErr = ex.Message & vbCrLf & vbCrLf & frmStack.GetMethod.ReflectedType.ToString _
                        & vbCrLf & frmStack.GetMethod.Name

        Finally

            If Not msgErr = "" Then
                MessageBox.Show(msgErr, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 表示されているエディタからセルへの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CellUpdateFromEditor()


        Dim msgErr As String = ""
        Dim bFlg As Boolean = False

        Try

            ' With no editor open there is no value to write back.
            If m_curEditor Is Nothing Then
                Exit Sub
            Else
                ' フォーカスを外す(コンボのアイテムは確定させるため)
                '行間のデータ退避対応 ダミーコントロールにフォーカス
                Me.ActiveControl = Me.txtDummy
                ' The dummy focus change is followed by focusing the editor again before its value
                ' is read.
                Me.ActiveControl = m_curEditor
            End If

            Dim combo As Ctl_GcColorCombo

            With Me.spdMaster.ActiveSheet

                ' For a combo, only the code matters. The name is written to the edited column and
                ' the Tag to the column on its left, and only when the code differs. If no item is
                ' selected, reading Tag raises an error, which ends in the message box.
                If TypeOf m_curEditor Is Ctl_GcColorCombo Then
                    'コンボの場合
                    combo = CType(m_curEditor, Ctl_GcColorCombo)

                    ' Example: column 7 holds "1" and the chosen item's Tag is 2. The strings
                    ' differ, so column 8 gets the item's name and column 7 gets "2".
                    If Not (.Cells(m_curRow, m_curCol - 1).Text = CStr(combo.SelectedItem.Tag)) Then
                        bFlg = True

                        ' 名称列の値を設定
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)

                        ' コンボに設定されているコードを設定
                        .Cells(m_curRow, m_curCol - 1).Text = CStr(combo.SelectedItem.Tag)

                    End If
                Else

                    ' 変更されているかを確認
                    If Not Trim(.Cells(m_curRow, m_curCol).Text) = Trim(m_curEditor.Text) Then
                        ' Text is compared after trimming on both sides, so added spaces alone are
                        ' not a change, and the cell receives the trimmed text.
                        bFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If

                End If

                ' A change sets the row's flag in column 0 to "1" and colors its row header.
                If bFlg = True Then
                    ' 変更フラグを設定
                    .Cells(m_curRow, m_chgCol).Value = "1"

                    ' 行の背景色を設定
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    ' 最終行の場合は、追加行を作成
                    If m_curRow = .RowCount - 1 Then
                        ' Editing the last row, which is the blank input row, appends another
                        ' blank row. A failure there leaves before the mode change.
                        If SpdAddRow() < 0 Then
                            Exit Sub
                        End If
                    End If

                    ' The screen is marked as changed only when a value actually differed.
                    Call SubChangeMode(MyMode.Changed)
                End If

            End With

        Catch ex As Exception

            ' Same error text as the other handlers, named after this method; Finally shows it.
            Dim frmStack As StackFrame = New StackTrace().GetFrame(0)
            msgErr = ex.Message & vbCrLf & vbCrLf & frmStack.GetMethod.ReflectedType.ToString _
                        & vbCrLf & frmStack.GetMethod.Name

        Finally

            If Not msgErr = "" Then
                MessageBox.Show(msgErr, "補助分類登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


#End Region

End Class
