' Handles the end of the background load and the function keys F5 to F10 for a screen that
' switches between a list sheet (spdMaster) and a single-record detail panel. Which one is active
' is held in m_curTaisyo, and most handlers branch on it. The load completion copies m_sirskData
' into the sheet, appends a blank row and moves focus to the top-left. F5 validates and starts
' bgWorkerKousin. F6 clears, F8 switches panels, F9 deletes the displayed code and F10 opens a
' search dialog. btnF5.Enabled serves as the "unsaved input" signal that F6 and F8 check before
' discarding anything.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.CalendarEditor


Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Runs on the UI thread when bgWorkerHyoji finishes. A negative e.Result means the load
    ''' failed, so the screen goes to InitErr mode and control passes to FK01_FncToTopGamenEx with
    ''' this form's window handle. If the worker itself threw, reading e.Result rethrows (standard
    ''' BackgroundWorker behaviour), and the Catch below reports it.
    ''' </summary>
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted

        ' An empty string means no error. The Finally shows a warning box only when this is
        ' non-empty, so every failure path has to put its text here.
        Dim strErrInfo As String = ""

        Dim nowFrom As Form
        Dim nowHld As IntPtr
        Try
            ' Return from here still runs the Finally, which re-enables the form and ends the
            ' progress animation.
            If CInt(e.Result) < 0 Then
                SubChangeMode(MyMode.InitErr)
                nowFrom = Me
                nowHld = nowFrom.Handle
                FK01_FncToTopGamenEx(nowHld, strErrInfo)
                Return
            End If

            ' The sheet gets exactly one row per loaded record. The blank entry row is added later
            ' by SpdAddRow, outside this block, so it receives none of the styling or locking done
            ' here.
            With spdMaster.ActiveSheet
                .RowCount = m_sirskData.Count
                If .RowCount = 0 Then
                    '登録がないときは何もしない
                Else
                    ' Column 1 gets the C_STYLENAME_DELCHK style. Columns 2 to the last get the
                    ' text style first, and the single-column styles that follow then override it,
                    ' so this order must be kept or the integer and right-aligned columns would
                    ' revert to plain text.
                    .Cells(0, 1, .RowCount - 1, 1).StyleName = C_STYLENAME_DELCHK
                    .Cells(0, 2, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(0, 68, .RowCount - 1, 68).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 59, .RowCount - 1, 59).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 98, .RowCount - 1, 98).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 102, .RowCount - 1, 102).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 94, .RowCount - 1, 94).StyleName = C_STYLENAME_INTEGER
                    .Cells(0, 75, .RowCount - 1, 75).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(0, 74, .RowCount - 1, 74).StyleName = C_STYLENAME_TEXT_RIGHT

                    ' Fills each row field by field. Flag fields take two columns: the raw value
                    ' as text, then its display name looked up in the matching m_list* value list.
                    ' For example, SIRSK_SYUBETU goes raw into column 29 and through
                    ' m_listSirskSyubetu into column 30.
                    For row As Integer = 0 To m_sirskData.Count - 1
                        .Cells(row, 2).Text = Trim(m_sirskData(row).CD)
                        .Cells(row, 3).Text = Trim(m_sirskData(row).NM1)
                        .Cells(row, 4).Text = Trim(m_sirskData(row).NM2)
                        .Cells(row, 5).Text = Trim(m_sirskData(row).KEISYO_NM)
                        .Cells(row, 6).Text = Trim(m_sirskData(row).RM)
                        .Cells(row, 7).Text = Trim(m_sirskData(row).KM)
                        .Cells(row, 8).Text = Trim(m_sirskData(row).POST_NO)
                        .Cells(row, 9).Text = Trim(m_sirskData(row).ADR1)
                        .Cells(row, 10).Text = Trim(m_sirskData(row).ADR2)
                        .Cells(row, 11).Text = Trim(m_sirskData(row).TELNO)
                        .Cells(row, 12).Text = Trim(m_sirskData(row).FAXNO)
                        .Cells(row, 13).Text = Trim(m_sirskData(row).MAIL)
                        .Cells(row, 14).Text = Trim(m_sirskData(row).URL)
                        .Cells(row, 15).Text = Trim(m_sirskData(row).BIKOU)
                        .Cells(row, 16).Text = Trim(m_sirskData(row).BIKOU2)
                        .Cells(row, 17).Text = Trim(m_sirskData(row).BIKOU3)
                        .Cells(row, 18).Text = Trim(m_sirskData(row).SIRSK_KBN1)
                        .Cells(row, 19).Text = Trim(m_sirskData(row).SIRSK_KBN2)
                        .Cells(row, 20).Text = Trim(m_sirskData(row).SIRSK_KBN3)
                        .Cells(row, 21).Text = Trim(m_sirskData(row).SIRSK_KBN4)
                        .Cells(row, 22).Text = Trim(m_sirskData(row).SIRSK_KBN5)
                        .Cells(row, 23).Text = Trim(m_sirskData(row).JIGYOU_CD)
                        .Cells(row, 24).Text = Trim(m_sirskData(row).JIGYOU_RM)
                        .Cells(row, 25).Text = Trim(m_sirskData(row).SIRSK_BNR_CD)
                        .Cells(row, 26).Text = Trim(m_sirskData(row).SIRSK_BNR_NM)
                        .Cells(row, 27).Text = Trim(m_sirskData(row).EIG_TNT_CD)
                        .Cells(row, 28).Text = Trim(m_sirskData(row).EIG_TNT_RM)
                        ' The raw value column is the one marked as update information. The
                        ' neighbouring name column is for display only.
                        .Cells(row, 29).Text = CStr(m_sirskData(row).SIRSK_SYUBETU)                            '更新情報
                        .Cells(row, 30).Text = GetValListNm(m_listSirskSyubetu, CInt(m_sirskData(row).SIRSK_SYUBETU))       '区分名称
                        .Cells(row, 31).Text = Trim(m_sirskData(row).TIKU_CD)
                        .Cells(row, 32).Text = Trim(m_sirskData(row).TIKU_NM)
                        .Cells(row, 33).Text = CStr(m_sirskData(row).OYA_FL)                      '更新情報
                        .Cells(row, 34).Text = GetValListNm(m_listSihSiyoKbn, CInt(m_sirskData(row).OYA_FL))    '区分名称
                        .Cells(row, 35).Text = Trim(m_sirskData(row).SIHSK_CD)
                        ' Date and type fields are assigned through Value rather than Text, so the
                        ' cell's own style controls how they are shown.
                        .Cells(row, 36).Value = m_sirskData(row).SIME_TYPE
                        ' Unlike the Trim() function used above, which turns Nothing into "", the
                        ' .Trim method throws on Nothing. A missing KAISYU value would therefore
                        ' abort the fill and land in the Catch.
                        .Cells(row, 38).Text = m_sirskData(row).KAISYU_CD_TUDO.Trim
                        .Cells(row, 39).Text = m_sirskData(row).KAISYU_NM_TUDO.Trim
                        .Cells(row, 40).Value = m_sirskData(row).SIME_YMD1
                        .Cells(row, 41).Text = m_sirskData(row).KAISYU_CD1.Trim
                        .Cells(row, 42).Text = m_sirskData(row).KAISYU_NM1.Trim
                        .Cells(row, 43).Value = m_sirskData(row).SIME_YMD2
                        .Cells(row, 44).Text = m_sirskData(row).KAISYU_CD2.Trim
                        .Cells(row, 45).Text = m_sirskData(row).KAISYU_NM2.Trim
                        .Cells(row, 46).Value = m_sirskData(row).SIME_YMD3
                        .Cells(row, 47).Text = m_sirskData(row).KAISYU_CD3.Trim
                        .Cells(row, 48).Text = m_sirskData(row).KAISYU_NM3.Trim
                        ' Column 37 is filled after the cutoff columns 36 to 48. It is built by
                        ' CreateSimeTypeString from the row index rather than from a single field.
                        .Cells(row, 37).Text = CreateSimeTypeString(row)
                        .Cells(row, 49).Text = CStr(m_sirskData(row).TAX_PROC_FL)                            '更新情報
                        .Cells(row, 50).Text = GetValListNm(m_listTaxProcFl, CInt(m_sirskData(row).TAX_PROC_FL))  '区分名称
                        .Cells(row, 51).Text = CStr(m_sirskData(row).GENKAKE_FL)                      '更新情報
                        .Cells(row, 52).Text = GetValListNm(m_listGenkakeFl, CInt(m_sirskData(row).GENKAKE_FL))    '区分名称
                        .Cells(row, 53).Text = CStr(m_sirskData(row).TAX_HSU_FL)                            '更新情報
                        .Cells(row, 54).Text = GetValListNm(m_listTaxHsuFl, CInt(m_sirskData(row).TAX_HSU_FL))  '区分名称
                        .Cells(row, 55).Text = CStr(m_sirskData(row).KNG_HSU_FL)                            '更新情報
                        .Cells(row, 56).Text = GetValListNm(m_listKngHsuFL, CInt(m_sirskData(row).KNG_HSU_FL))  '区分名称
                        .Cells(row, 57).Text = CStr(m_sirskData(row).TKA_SYURUI)                            '更新情報
                        .Cells(row, 58).Text = GetValListNm(m_listTkaSyurui, CInt(m_sirskData(row).TKA_SYURUI)) '区分名称
                        .Cells(row, 59).Value = m_sirskData(row).TKA_KAKE_RATE
                        .Cells(row, 60).Text = CStr(m_sirskData(row).KAKOU_PRN_FL)                      '更新情報
                        .Cells(row, 61).Text = GetValListNm(m_listKakouPrnFl, CInt(m_sirskData(row).KAKOU_PRN_FL)) '区分名称
                        .Cells(row, 62).Text = CStr(m_sirskData(row).CHU_PRN_FL)                            '更新情報
                        .Cells(row, 63).Text = GetValListNm(m_listChuPrnFl, CInt(m_sirskData(row).CHU_PRN_FL)) '区分名称
                        .Cells(row, 64).Text = CStr(m_sirskData(row).SOKUDEN_FL)                            '更新情報
                        .Cells(row, 65).Text = GetValListNm(m_listSokudenFl, CInt(m_sirskData(row).SOKUDEN_FL)) '区分名称
                        .Cells(row, 66).Text = CStr(m_sirskData(row).TESUURYO_FL)                            '更新情報
                        .Cells(row, 67).Text = GetValListNm(m_listTesuuryoFl, CInt(m_sirskData(row).TESUURYO_FL)) '区分名称
                        .Cells(row, 68).Value = m_sirskData(row).TEGATA_SITE
                        .Cells(row, 69).Text = Trim(m_sirskData(row).KOZA_CD)
                        .Cells(row, 70).Text = Trim(m_sirskData(row).KOZA_NM)
                        .Cells(row, 71).Text = Trim(m_sirskData(row).SOUSAI_TOKSK_CD)
                        .Cells(row, 72).Text = Trim(m_sirskData(row).SOUSAI_TOKSK_RM)
                        ' These two values are written untrimmed, unlike the neighbouring text
                        ' fields.
                        .Cells(row, 73).Text = m_sirskData(row).YAYOI_HJO
                        .Cells(row, 74).Text = m_sirskData(row).DAIJIN_HJO
                        .Cells(row, 75).Text = Trim(m_sirskData(row).BUGYO_TORISK)
                        .Cells(row, 76).Text = CStr(m_sirskData(row).SIYO_KBN)                            '更新情報
                        .Cells(row, 77).Text = GetValListNm(m_listSiyoKbn, CInt(m_sirskData(row).SIYO_KBN))  '区分名称
                        .Cells(row, 78).Text = CStr(m_sirskData(row).FB_FL)                            '更新情報
                        .Cells(row, 79).Text = GetValListNm(m_listFbFl, CInt(m_sirskData(row).FB_FL))   '区分名称
                        .Cells(row, 80).Text = Trim(m_sirskData(row).FB_BANK_CD)
                        .Cells(row, 81).Text = Trim(m_sirskData(row).FB_BANK_NM)
                        .Cells(row, 82).Text = Trim(m_sirskData(row).FB_BANK_KN)
                        .Cells(row, 83).Text = Trim(m_sirskData(row).FB_SITEN_CD)
                        .Cells(row, 84).Text = Trim(m_sirskData(row).FB_SITEN_NM)
                        .Cells(row, 85).Text = Trim(m_sirskData(row).FB_SITEN_KN)
                        .Cells(row, 86).Text = Trim(m_sirskData(row).FB_KOZA_NO)
                        .Cells(row, 87).Text = CStr(m_sirskData(row).FB_KOZA_SYU)                            '更新情報
                        .Cells(row, 88).Text = GetValListNm(m_listFbKozaSyu, CInt(m_sirskData(row).FB_KOZA_SYU)) '区分名称
                        .Cells(row, 89).Text = Trim(m_sirskData(row).FB_KOZA_KN)
                        .Cells(row, 90).Text = CStr(m_sirskData(row).FB_TAKO_FL)                            '更新情報
                        .Cells(row, 91).Text = GetValListNm(m_listFbTakoFl, CInt(m_sirskData(row).FB_TAKO_FL)) '区分名称
                        .Cells(row, 92).Text = CStr(m_sirskData(row).FB_TESURYO_FL)                            '更新情報
                        .Cells(row, 93).Text = GetValListNm(m_listFbTesuryoFl, CInt(m_sirskData(row).FB_TESURYO_FL)) '区分名称
                        .Cells(row, 94).Value = CStr(m_sirskData(row).FB_TESURYO)                            '更新情報
                        .Cells(row, 95).Text = CStr(m_sirskData(row).FB_FURI_HOU_FL)                            '更新情報
                        .Cells(row, 96).Text = GetValListNm(m_listFbFuriHouFl, CInt(m_sirskData(row).FB_FURI_HOU_FL)) '区分名称
                        ' Column 97 is a single text cell combining SHA_SIM_YMD and SHA_FL through
                        ' CreateSeiqSimString.
                        .Cells(row, 97).Text = CreateSeiqSimString(m_sirskData(row).SHA_SIM_YMD, m_sirskData(row).SHA_FL)
                        .Cells(row, 98).Text = m_sirskData(row).HINDO
                        .Cells(row, 99).Text = m_sirskData(row).TRK_YMD
                        .Cells(row, 100).Text = m_sirskData(row).MNT_YMD
                        .Cells(row, 101).Text = m_sirskData(row).INPMAN
                        ' Column 102 carries CNTER and received the integer style above.
                        .Cells(row, 102).Value = m_sirskData(row).CNTER

                    Next

                    ' Locks only rows 0 to RowCount-1, the loaded records, before the blank row
                    ' exists. A negative result returns early, and the Finally reports strErrInfo.
                    If SetSpdCellLock(0, .RowCount - 1, strErrInfo) < 0 Then
                        Return
                    End If
                End If
            End With
            '１行追加（空行を作成）
            If SpdAddRow() < 0 Then
                ' Leaving here skips the focus moves and the switch to ItiranInit, so the button
                ' mode stays as it was before the load.
                Return
            End If

            ' The form is re-enabled before focus is moved below, ahead of the same reset in the
            ' Finally.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            'フォーカスの移動
            With spdMaster.ActiveSheet
                ' SetCurrentName receives the active row index, which is then still the sheet's
                ' current one, before the active cell is moved.
                SetCurrentName(.ActiveRowIndex)
            End With
            ' First makes cell (0,4) active with top/left positioning to scroll the view back to
            ' the top-left. Then it makes (0,1) active with nearest positioning, so the view stays
            ' there instead of jumping.
            spdMaster.ActiveSheet.SetActiveCell(0, 4)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            spdMaster.ActiveSheet.SetActiveCell(0, 1)
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' Opens the editor on the first row's column 1, the cell that was just made active.
            ShowEditor(0, 1)

            '説明文と現在の名称の入力期間表示
            ShowSetumei(0, 1)

            '処理ボタンの制御
            SubChangeMode(MyMode.ItiranInit)

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method itself, so the message names this class
            ' and method rather than wherever the exception started.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)

            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally

            ' Repeats the reset so that every exit, including exceptions and early returns, leaves
            ' the form usable and the progress animation stopped.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try


    End Sub

    ''' <summary>
    ''' F5が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        ' Shown in the Finally only when non-empty.
        Dim strErrInfo As String = ""
        ' Tells the Finally whether the update worker was started. While it is True, the Finally
        ' does not re-enable the form or stop the animation.
        Dim bgStartFlag As Boolean = False

        Try

            ' The in-cell editor is hidden before validation in both modes.
            Call HideEditor(True)
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            '入力チェック

            Select Case m_curTaisyo
                ' List mode validates the sheet. A negative result returns with bgStartFlag still
                ' False, so the Finally restores the form.
                Case enmTaisyo.Itiran '一覧
                    '-------------------------------------------------
                    '[一覧画面用]入力チェック
                    '-------------------------------------------------
                    If FncErrCheckItiran() < 0 Then
                        Return
                    End If
                ' Detail mode validates the detail-panel controls instead.
                Case enmTaisyo.Kobetu '個別
                    '-------------------------------------------------
                    '[個別画面用]入力チェック
                    '-------------------------------------------------
                    If FncErrCheckKobetu() < 0 Then
                        ' A failed detail check also returns before the worker starts.
                        Return
                    End If
            End Select

            ' The flag is set just before RunWorkerAsync.
            bgStartFlag = True
            ' The update runs on bgWorkerKousin. This method returns right away, and the result is
            ' handled by that worker's own handlers.
            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)

            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' A caught exception is reported before the restore step.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            '更新処理を開始していない時にその場所でEnabled Trueを行う。
            '更新処理を開始した場合はEnabled True を行わない。(更新処理中に親処理中の制御が動かないようにするため)
            If bgStartFlag = False Then
                ' Reached only when validation failed, an exception occurred first, or the Select
                ' matched neither mode.
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub


    ''' <summary>
    ''' F6が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        ' Collects exception text for the Finally.
        Dim strErrInfo As String = ""

        ' F6 discards the current input and resets the active view to its initial state.
        Try
            ' Branches on whether the list or the detail panel is showing.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran '一覧
                    ' The editor is hidden before the confirmation box appears.
                    Call HideEditor(True)

                    ' F5 being enabled is the sign that there is input to lose, so the user is
                    ' asked first. If F5 is disabled, the reset happens without a prompt.
                    If btnF5.Enabled = True Then
                        ' The default button is Yes.
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", _
                                        "仕入先登録", _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            ' When the user keeps the data, the editor reopens where they were.
                            ' With no remembered row (m_curRow below 0), it falls back to row 0,
                            ' column 2.
                            If m_curRow < 0 Then
                                Call ShowEditor(0, 2)
                            Else
                                Call ShowEditor(m_curRow, m_curCol)
                            End If
                            ' Keeps all current data and the current mode.
                            Return
                        End If
                    End If


                    '一覧を初期化
                    spdMaster.ActiveSheet.RowCount = 0
                    ' After clearing every row, one blank row is added back so the sheet is ready
                    ' for entry.
                    Call SpdAddRow()

                    'フォーカスの移動
                    spdMaster.ActiveSheet.SetActiveCell(0, spdMaster.ActiveSheet.FrozenColumnCount + 1)
                    ' Moves to the first column past the frozen ones, then back to column 1. With
                    ' 2 frozen columns, the cell goes to (0,3) and then to (0,1), which brings the
                    ' view back to the left edge.
                    spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                    ' Column 1 is the column ShowEditor opens just below.
                    spdMaster.ActiveSheet.SetActiveCell(0, 1)
                    spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                    ' Reopens the editor on the freshly added blank row.
                    ShowEditor(0, 1)

                    '説明文と現在の名称の入力期間表示
                    lblSetumei.Text = ""            '再表示になるから必ず空にする
                    ' Both labels are cleared here because F6 leaves no current row for them to
                    ' describe.
                    lblCurrentName.Text = ""        '再表示になるから必ず空にする

                    'カーソル
                    Me.txtJoken.Text = ""
                    ' Focus goes to the condition text box, which has just been cleared.
                    Me.ActiveControl = Me.txtJoken

                    '処理ボタンの制御
                    SubChangeMode(MyMode.ItiranInit)

                ' Detail mode uses the same F5-enabled test before discarding.
                Case enmTaisyo.Kobetu '個別
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？", _
                                        "仕入先登録", _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question, _
                                        MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                            ' When the user keeps the data, focus returns to txtNm1.
                            Me.ActiveControl = Me.txtNm1
                            ' Nothing is reset on this path.
                            Return
                        End If
                    End If

                    ' Resets the detail-panel controls before focus goes to the code box.
                    KobetuInitControl()

                    'カーソル
                    Me.ActiveControl = Me.txtCd

                    '処理ボタンの制御
                    SubChangeMode(MyMode.KobetuInit)

            End Select

        Catch ex As Exception
            ' The same stack-frame message is used here as in the other handlers.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)

            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally

            ' Runs on every exit, including the "keep data" returns above.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            ' The warning box appears only after an exception.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F7が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

    End Sub

    ''' <summary>
    ''' F8が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        ' F8 switches between the list sheet and the detail panel.
        Dim strErrInfo As String = ""

        ' Any exception is turned into a warning in the Finally.
        Try

            ' When there is unsaved input, the user is asked first. Here the default button is No
            ' (Button2), unlike F6.
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", _
                                "仕入先登録", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then

                    ' Choosing No restores focus in the current view and leaves it showing.
                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran '一覧
                            ' Reopens the editor on the sheet's active cell.
                            ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                        Case enmTaisyo.Kobetu '個別
                            ' If the code box is editable, focus goes to it. If it is read-only,
                            ' focus goes to the name box instead.
                            If CType(txtCd, EditBase).ReadOnly = False Then
                                Me.ActiveControl = Me.txtCd
                            Else
                                ' The name box is the first field reachable when the code cannot
                                ' be edited.
                                Me.ActiveControl = Me.txtNm1
                            End If
                    End Select

                    ' Stays on the current panel.
                    Return
                End If
            End If

            ' Branches on whether the list or the detail panel is showing.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran '一覧
                    ' The editor is closed before the detail panel opens.
                    Call HideEditor(True)

                    ' Checks that m_curRow is a valid row of the sheet. Column 2 holds the record
                    ' code (CD), so the detail panel opens on that record. For example, with 5
                    ' rows and m_curRow = 2, the code in row 2 is used. With m_curRow = -1, or 5
                    ' or more, the panel opens blank.
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then
                        '一行戻る
                        Call ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 2))
                    Else
                        ' An empty code opens the detail panel with no record.
                        Call ShowKobetuPanel("")
                    End If
                ' Any mode other than the list returns to the list.
                Case Else '個別
                    '個別画面非表示
                    Call ShowItiranPanel()
            End Select

        Catch ex As Exception
            ' The same stack-frame message is used here as in the other handlers.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)

            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally

            ' The form is reset here whichever branch ran.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            ' The warning box appears only after an exception.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F9が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        ' Collects exception text for the Finally.
        Dim strErrInfo As String = ""

        Try
            ' Return code from FncDelete. Negative means failure.
            Dim intRtn As Integer
            Dim bln As Boolean

            ' Deletion always asks, with No as the default. Declining puts focus back on the name
            ' field.
            If MessageBox.Show("表示中の仕入先を削除してもよろしいですか？", _
                                "仕入先登録", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Me.ActiveControl = Me.txtNm1
                Return
            End If

            ' The form is disabled and shows the wait cursor during the delete call. The Finally
            ' undoes both on every path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The operation log entry is written before the delete is attempted, so it is recorded
            ' even if the delete fails.
            FK01_WriteOpeLog("削除", "仕入先コード: " & Me.txtCd.Text)

            bln = True
            ' The code passed in is the text currently in txtCd, together with strErrInfo.
            intRtn = MDL_M42_Main.m_clsSirsk.FncDelete(Me.txtCd.Text, bln, strErrInfo)
            ' On failure the method returns without clearing the panel, and the Finally shows
            ' whatever strErrInfo holds.
            If intRtn < 0 Then
                Return
            End If

            ' Restores the form before the panel is rebuilt.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' After a successful delete, the detail panel reopens empty.
            Call ShowKobetuPanel("")

        Catch ex As Exception
            ' The same stack-frame message is used here as in the other handlers.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)

            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs on every exit, including the cancelled prompt.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            ' The warning box appears only when strErrInfo is non-empty.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' F10が押されたらここに飛ぶ
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        ' A new search form is created on each press.
        Dim frmSearch As New FRM_M42_002

        ' Marks F10 as in use for as long as the modal dialog is open.
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)

        frmSearch.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly here.
        frmSearch.Dispose()

        ' Makes F10 usable again once the dialog has closed.
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

    End Sub

End Class
