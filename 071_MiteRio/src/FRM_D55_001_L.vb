' Drives the two-row-per-record detail grid `spd1` of this form, together with its header controls
' and function keys. Setup methods build named cell styles, lay out 19 fields in the shared
' `m_SpdInfo`, label the `KIKAKU` header and mark fields to skip from `C11_KOUMOKU`. `SetSpdInfo`
' must run before the skip settings, because it resets `IsSkip` on every field. Grid events and
' row menus keep the floating editor (`m_curEditor`, `m_curRow`, `m_curCol`) in step with cell
' moves, scrolling and record-block moves. `F5` through `F9` route to add, edit, delete and init
' handlers according to `m_Mode`.
Imports MiteRio.Def
Imports MiteRio.CtlDef
Imports MiteRio.FKCom
Imports MiteRio.FKComNET
Imports MiteRio.FKDef
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D55_001
    Inherits MiteRio.FRM_COM01_001

    '----------------------------------------------------------------------
    '   定数定義
    '----------------------------------------------------------------------

    '----------------------------------------------------------------------
    '   変数定義
    '----------------------------------------------------------------------


#Region "スプレッドイベント"
    ''' <summary>
    ''' Entering a cell counts as a direct move, so the mouse-down flag is reset before the editor
    ''' is opened on the new cell's row and column.
    ''' </summary>
    Private Sub spd1_EnterCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        'スプレッド内マウスダウンフラグクリア(直接遷移のため)
        m_SpdMouseDownFlg = False
        'セル選択時エディタを表示
        ShowEditor(e.Row, e.Column, True)
    End Sub

    ''' <summary>
    ''' All key handling for the grid goes to the shared `FncItiranKeyDown`, so this form adds no
    ''' key logic of its own here.
    ''' </summary>
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spd1.KeyDown
        Call FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Leaving a cell also resets the mouse-down flag, so the flag holds `True` only between a
    ''' mouse press and the next cell enter or leave.
    ''' </summary>
    Private Sub spd1_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        'スプレッド内マウスダウンフラグクリア(直接遷移のため)
        m_SpdMouseDownFlg = False
        'セルのフォーカスが外れたときに、エディタを非表示
        Call HideEditor(True)
    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves only unfrozen columns, so the editor is repositioned only when
    ''' the current column is at or past `FrozenColumnCount`. An editor over a frozen column stays
    ''' where it is.
    ''' </summary>
    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        If m_curEditor IsNot Nothing Then
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only sets the flag. Cell enter and leave clear it again, so it marks a click that has not
    ''' yet caused a cell change.
    ''' </summary>
    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spd1.MouseDown
        'スプレッド内をマウスクリックしたのを判断
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' This is the vertical counterpart of `LeftChange`. The editor is resized only when the
    ''' current row is not frozen and so actually scrolled.
    ''' </summary>
    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        If m_curEditor IsNot Nothing Then
            If m_curRow >= spd1_Main.FrozenRowCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' When focus leaves the grid panel, the value still in the active editor control is written
    ''' back to its cell, so an edit is not lost on a focus change.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub


    ''' <summary>
    ''' Inserts a new record block above the current record. The row numbers, editor, footer totals
    ''' and update buttons are then refreshed in that order.
    ''' </summary>
    Private Sub mnuRowIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click
        Dim strErrInfo As String = ""
        Try
            ' `Mod` binds tighter than `-`, so this is the first row of the current record's
            ' block. With `DanSuu` = 2 and `m_curRow` = 5: 5 - (5 Mod 2) = 4, so rows 4 and 5 form
            ' the block.
            Dim lngFirstRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu                 '対象行の塊の先頭行

            Call SpdAddNewRow(lngFirstRow)                                                          '行挿入実行

            Call SpdReNumber()                                                                      '行番号の振り直し

            Call HideEditor(True)                                                                   'エディタを隠し
            ' Puts the editor on the HIN_CD cell (Dan 0, Retu 1) of the block that starts at
            ' lngFirstRow, not on the column that was current before.
            Call ShowEditor(lngFirstRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu, True)

            Call RefreshTotal(-1)                                                                   'フッター部分の更新
            Call ChangeKosinBtnStateToCanUse()                                                      '更新系ボタンを「利用可」の状態とする

        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the message ends with this class's
            ' type name and the handler's name.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' `strErrInfo` stays empty unless the `Catch` ran, so a message box appears only on
            ' failure.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Swaps the current record block with the block above it.
    ''' </summary>
    Private Sub mnuRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click
        Dim strErrInfo As String = ""
        Try
            Dim lngFirstRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu                 '対象行の塊の先頭行

            ' Exchanges `DanSuu` rows starting at the block start with the same number of rows one
            ' block higher. With `DanSuu` = 2 and `lngFirstRow` = 4, rows 4–5 trade places with
            ' rows 2–3.
            Call spd1_Main.SwapRange(lngFirstRow, -1, lngFirstRow - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            Call SpdReNumber()                                                                      '行番号の振り直し

            Call HideEditor(True)                                                                   'エディタを隠し
            ' The editor follows the moved record to the same sub-row and column. Row 5 becomes
            ' row 3.
            Call ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True)
            Call ChangeKosinBtnStateToCanUse()                                                      '更新系ボタンを「利用可」の状態とする

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of `mnuRowUp_Click`: the current block trades places with the block below it.
    ''' </summary>
    Private Sub mnuRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click
        Dim strErrInfo As String = ""
        Try
            Dim lngFirstRow As Integer = m_curRow - m_curRow Mod m_SpdInfo.DanSuu                 '対象行の塊の先頭行

            ' With `DanSuu` = 2 and `lngFirstRow` = 4, rows 4–5 swap with rows 6–7.
            Call spd1_Main.SwapRange(lngFirstRow, -1, lngFirstRow + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            Call SpdReNumber()                                                                      '行番号の振り直し

            Call HideEditor(True)                                                                   'エディタを隠し
            ' Row 5 becomes row 7, keeping the editor on the moved record.
            Call ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True)
            Call ChangeKosinBtnStateToCanUse()                                                      '更新系ボタンを「利用可」の状態とする

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrInfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Shows fixed help text for copying the previous row, row insertion and row moves, with their
    ''' `Ctrl` key and row-header menu routes.
    ''' </summary>
    Private Sub mnuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHint.Click
        MessageBox.Show("【前行コピー】" & vbCrLf &
                        "  ・品名、備考のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & vbCrLf &
                        "  　コピー入力できます。" & vbCrLf &
                        vbCrLf &
                        "【行の挿入】" & vbCrLf &
                        "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & vbCrLf &
                        "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & vbCrLf &
                        vbCrLf &
                        "【行を上に移動】" & vbCrLf &
                        "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & vbCrLf &
                        "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & vbCrLf &
                        vbCrLf &
                        "【行を下に移動】" & vbCrLf &
                        "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & vbCrLf &
                        "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。", "明細の入力ヒント",
                        MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub


    '----------------------------------------------------------------------
    '   機能：[F5]登録ボタン押下時処理
    '
    '   説明：[F5]登録ボタン押下時処理を行います。
    ' 　　　　編集状態に合わせ、追加・更新・削除処理を実行します。
    '----------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        '追加・更新・削除処理
        Select Case m_Mode
            ' Only the second-stage modes act on `F5`. In any other mode nothing happens.
            Case MyMode.Add_2               '追加
                Call SubDataInsert()
            Case MyMode.Edit_2              '更新
                Call SubDataUpdate()
            Case MyMode.Delete_2            '削除
                Call SubDataDelete()
        End Select
    End Sub

    ''' <summary>
    ''' `F6` returns the form to its initial mode.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        Call SubModeInit()
    End Sub

    Protected Overrides Sub SubF7Syori()
        Call SubModeAdd_1()
    End Sub

    ''' <summary>
    ''' `F8` and `F9` share `SubModeEdit_1` and differ only in the mode passed, `Edit_1` or
    ''' `Delete_1`.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        Call SubModeEdit_1(MyMode.Edit_1)
    End Sub

    Protected Overrides Sub SubF9Syori()
        Call SubModeEdit_1(MyMode.Delete_1)
    End Sub

    ''' <summary>
    ''' `F10` and `F11` are overridden with empty bodies and never call the base, so these keys do
    ''' nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub


    '================================================================================
    '　汎用関数
    '================================================================================
#Region "初期化系全般"
    ''' <summary>
    ''' Sets input limits on the header text boxes and the floating date editor, then runs
    ''' `InitChildCtrlAllowDrop` on the controls of the key and header groups.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        '項目属性、関連情報設定
        txtSoukoCd.MaxLength = 4
        ' The header date and the grid's date editor accept the same range, 1901/01/01 to
        ' 2999/12/31.
        txtDenYmd.orgMinValue = "1901/01/01"
        txtDenYmd.orgMaxValue = "2999/12/31"
        txtTanCd.MaxLength = 4
        txtTekiCd.MaxLength = 7
        txtTekiNm.MaxLength = 40
        txtEditorYmd.orgMinValue = "1901/01/01"
        txtEditorYmd.orgMaxValue = "2999/12/31"

        Call InitChildCtrlAllowDrop(New Control() {Me.grpKey})
        Call InitChildCtrlAllowDrop(New Control() {Me.grpHd})
    End Sub
    '----------------------------------------------------------------------
    '   機能：スプレッド用の NamedStyle の作成処理
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        ' Registers on `spd1` the named styles that `SetSpdInfo` assigns to fields through
        ' `CellStyleNm`.
        Const FUNCTION_NAME As String = "SpdMakeNamedStyle"

        ' The result starts at -255 and becomes 0 only after every style is added. Any nonzero
        ' return from `SpdComm` exits early with -255 and `PO_ErrMsg` as passed back.
        SpdMakeNamedStyle = -255

        Try
            PO_ErrMsg = ""

            '---<<各項目の作成>>---
            If SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg,
                    False,
                    CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg,
                    255, True,
                    CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "") <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg,
                    255, True,
                    CellHorizontalAlignment.Center, CellVerticalAlignment.Center, "") <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg,
                    255, True,
                    CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "") <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg,
                    DateTimeFormat.LongDate, True,
                    CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Function

            ' The integer style has 0 decimals and a range of ±999999999. The quantity style that
            ' follows takes its decimals from `FK01.gKetaSUR_SYOSU_DISP` and has the narrower
            ' range ±9999999.
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER,
                    0, -999999999, 999999999, False, PO_ErrMsg,
                    True,
                    True,
                    True,
                    CellHorizontalAlignment.Right,
                    CellVerticalAlignment.Center,
                    CellType.LeadingZero.Yes) _
                        <> 0 Then Exit Function

            '数量項目用(1段階目・2段階目)
            If SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR,
                    FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg,
                    True,
                    True,
                    True,
                    CellHorizontalAlignment.Right,
                    CellVerticalAlignment.Center,
                    CellType.LeadingZero.Yes) _
                        <> 0 Then Exit Function


            SpdMakeNamedStyle = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function


    '----------------------------------------------------------------------
    '   機能：スプレッド情報の設定
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        ' Fills `m_SpdInfo` with the grid layout. It places 13 displayed fields at fixed
        ' positions, then packs 6 hidden fields, two per column, into columns after the displayed
        ' ones.
        Const FUNCTION_NAME As String = "SetSpdInfo"

        Dim lngRow As Integer
        Dim lngDan0Col As Integer
        Dim lngDan1Col As Integer

        SetSpdInfo = -255

        Try
            PO_ErrMsg = ""

            '---<<基本情報の設定>>---
            With m_SpdInfo
                ' Each record occupies two grid rows. The block-start arithmetic in the row menus
                ' depends on this value.
                .DanSuu = 2
                .ColCnt_Dsp = 0                                 'フィールド表示用の列数は後でセット
                .ColCnt_All = 0                                 'スプレッドモデルの列数は後でセット
                .FldCnt_Dsp = 13                                'フィールド表示用のフィールド数
                .FldCnt_All = 19                                'スプレッドモデルのフィールド数
                ' 19 fields give indices 0 to 18, matching the two loops 0–12 and 13–18.
                ReDim .Fld(.FldCnt_All - 1)                     '枠を確保
                .BlankCellStyleNm = C_STYLENAME_TEXT            '空白セルの表示設定時は「テキスト」
                .BlankCellValue = ""
            End With

            '---<<フィールド情報の設定>>---
            'フィールド表示用の列数設定は初期化後に行う（上下に並べて表示していない場所で、上下に並んでいる列があるため）
            '①並列表示していない行用を先に設定（前から詰めて設定）[行番号設定] ⇒ [DanSuu]*[行]+[段]で計算
            For lngRow = 0 To 12
                ' The field name comes from the `fldId` member with the same value as the index.
                ' `fldId` values 0–18 must therefore equal these array slots, or the `Select Case`
                ' falls to `Case Else`.
                With m_SpdInfo.Fld(lngRow)
                    '初期化
                    .Initialize()
                    '名前設定
                    .Nm = CType(lngRow, fldId).ToString
                    '項目毎情報設定
                    .IsDisp = True          '表示設定(通常 表示は「True」,非表示は「False」)
                    .IsSkip = False         '自動スキップ設定(通常 スキップしないは「False」,スキップするは「True」)
                    .CanEditAsNewRow = False    '新規レコード時に編集可能にする場合「True」、通常は「False」

                    'テーブル上でのフィールドの位置情報の設定
                    'テーブルの何行目で始まるか
                    'テーブルの何行目分の横幅があるか
                    '項目毎情報・位置情報によるテーブル表示初期化

                    Select Case lngRow
                        ' The delete check spans both rows of the block (`RowSpan` 2). It is
                        ' skipped by automatic cursor movement and starts unchecked on new rows.
                        Case fldId.DelChk
                            .RowSpan = 2            '何行分の横幅があるか
                            .IsSkip = True
                            .Retu = 0
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case fldId.HIN_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .Retu = 1
                            .Dan = 0
                            .ValueAsNewRow = ""
                        ' The name sits under `HIN_CD` in column 1, second row, and spans columns
                        ' 1–2. Its `Retu` + `ColSpan` = 3 takes part in the width calculation.
                        Case fldId.Hin_HIN_NM
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ColSpan = 2            '何列分の横幅があるか
                            .Retu = 1
                            .Dan = 1
                            .ValueAsNewRow = ""
                        Case fldId.KIKAKU
                            .CellStyleNm = C_STYLENAME_TEXT
                            .Retu = 2
                            .Dan = 0
                            .ValueAsNewRow = ""
                        Case fldId.MI_SEIBI_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 3
                            .Dan = 0
                            .ValueAsNewRow = 0D
                        ' Shares column 3 with MI_SEIBI_SUR: one sits in the upper sub-row and
                        ' the other in the lower.
                        Case fldId.SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 3
                            .Dan = 1
                            .ValueAsNewRow = 0D
                        Case fldId.BIKOU
                            .CellStyleNm = C_STYLENAME_TEXT
                            .Retu = 4
                            .Dan = 1
                            .ValueAsNewRow = ""
                        ' The three `SYANAI_SEIBI` pairs each share one column, 7, 8 or 9: the
                        ' `ZAN` quantity on `Dan` 0 and the plain quantity on `Dan` 1. New rows
                        ' start at 0D.
                        Case fldId.SYANAI_SEIBI_1_ZAN_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 7
                            .Dan = 0
                            .ValueAsNewRow = 0D
                        Case fldId.SYANAI_SEIBI_1_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 7
                            .Dan = 1
                            .ValueAsNewRow = 0D
                        Case fldId.SYANAI_SEIBI_2_ZAN_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 8
                            .Dan = 0
                            .ValueAsNewRow = 0D
                        Case fldId.SYANAI_SEIBI_2_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 8
                            .Dan = 1
                            .ValueAsNewRow = 0D
                        Case fldId.SYANAI_SEIBI_3_ZAN_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 9
                            .Dan = 0
                            .ValueAsNewRow = 0D
                        Case fldId.SYANAI_SEIBI_3_SUR
                            .CellStyleNm = C_STYLENAME_SUR
                            .Retu = 9
                            .Dan = 1
                            .ValueAsNewRow = 0D
                        ' An index with no case here means `fldId` and this layout disagree. The
                        ' function exits with the message set and returns -255.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf &
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select

                    '列数は暫定で一番広いものをセット
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        ' Both column counts track the widest `Retu` + `ColSpan` seen so far. The
                        ' display count is final after this loop, and the total count keeps
                        ' growing in the next one.
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If
                End With

            Next lngRow
            '②並列表示しているもの [行番号設定] ⇒ [DanSuu]*[行]+[段]で計算
            lngDan0Col = m_SpdInfo.ColCnt_Dsp       '定型処理(行情報)で入力された列数から
            ' Hidden fields are packed starting at the first column after the displayed ones (C).
            ' With `lngDan1Col` starting at -1, index 13 goes to (C, `Dan` 0), 14 to (C, 1), 15 to
            ' (C+1, 0), 16 to (C+1, 1), 17 to (C+2, 0) and 18 to (C+2, 1).
            lngDan1Col = -1                         '現状１段目(Dan=1)の列位置を示し
            For lngRow = 13 To 18
                lngDan1Col = lngDan1Col + 1
                ' The limit 1 is the last `Dan` value for `DanSuu` = 2. Passing it wraps to `Dan`
                ' 0 in the next column.
                If lngDan1Col > 1 Then              'ただし、１行の列数は複数定義あるため そこに達したら
                    lngDan1Col = 0                  '2段目の列位置へは１段目の列位置へ戻し 改行する 
                    lngDan0Col = lngDan0Col + 1     '1段目の列位置は前段の列位置の続きとなる
                End If

                With m_SpdInfo.Fld(lngRow)
                    '初期化
                    .Initialize()
                    '名前設定
                    .Nm = CType(lngRow, fldId).ToString
                    '項目毎情報設定
                    .Retu = lngDan0Col      'テーブル上でのフィールドの位置情報 列設定
                    .Dan = lngDan1Col       'テーブル上でのフィールドの位置情報 行設定
                    ' These fields hold record keys and item attributes. They are never displayed
                    ' and always skipped.
                    .IsDisp = False         '非表示
                    .IsSkip = True          'スキップ
                    .CanEditAsNewRow = False    '新規レコード時に編集可能にする場合「True」、通常は「False」

                    Select Case lngRow
                        Case fldId.SEIBI_MEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.KENSYU_DATA_NO
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.KENSYU_MEI_SEQ
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case fldId.Hin_JIGYOU_CD
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.Hin_ZAIKO_YOUHI
                            .CellStyleNm = C_STYLENAME_INTEGER
                            ' A new row's inventory-need value defaults to `NotNeed` rather than
                            ' 0.
                            .ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed
                        Case fldId.Hin_TANPIN_FL
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbCrLf &
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            Exit Function
                    End Select
                    '列数の調整
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        ' After the loop, `ColCnt_All` = C + 3 for the six hidden fields, while
                        ' `ColCnt_Dsp` stays C.
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If

                End With
            Next lngRow

            SetSpdInfo = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
    '----------------------------------------------------------------------
    '   機能：同時使用するショートカットキーを配列に追加
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Registers the form's shortcut set with `GcShortcut1`. Nothing is added to the list
        ' between `Clear` and `ToArray`, so `SetShortcuts` receives an empty array.
        Const FUNCTION_NAME As String = "SetShortcutsAll"

        Dim SA_Shortcuts As New List(Of String)             '同時使用するショートカットキー配列

        SetShortcutsAll = -255

        Try
            PO_ErrMsg = ""

            SA_Shortcuts.Clear()

            '---<<ショートカットキーの設定>>---
            '  SetShortcutsを実行する前に、必ず配列を初期化してから追加すること（リストの初期化 = .Clear())
            Call SetShortcuts(Me, GcShortcut1, SA_Shortcuts.ToArray, False)

            SetShortcutsAll = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

#Region "汎用処理サブルーチン"
    '----------------------------------------------------------------------
    '   機能：伝票機能設定
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        ' Puts the `KIKAKU` title from `FK01.gstrKIKAKU_TITLE` into the column header.
        Const FUNCTION_NAME As String = "DispSetting_By_DenpyoKinou"

        DispSetting_By_DenpyoKinou = -255

        Try
            PO_ErrMsg = ""

            '規格ヘッダに"規格"の文字列を設定 
            With m_SpdInfo.Fld(fldId.KIKAKU)
                ' The header cell is located by the field's own `Dan` and `Retu` (0, 2), so the
                ' title follows the field if its position changes in `SetSpdInfo`.
                spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = FK01.gstrKIKAKU_TITLE
            End With

            DispSetting_By_DenpyoKinou = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function


    '----------------------------------------------------------------------
    '   機能：C11_KOUMOKU[スキップ項目]設定に伴う表示設定
    '   説明：[C11_KOUMOKU]を読み、設定された項目をスキップ対象とする
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function SkipSetting_By_C11_KOUMOKU(ByRef PO_ErrMsg As String) As Integer
        ' Reads this company's active skip entries for document class `F`. Matching header boxes
        ' lose `TabStop` and matching grid fields get `IsSkip`. `SetSpdInfo` sets `IsSkip`
        ' explicitly, so it must run before this.
        Const FUNCTION_NAME As String = "SkipSetting_By_C11_KOUMOKU"

        Dim Com01Err As Com01Def.Com01Err

        Dim strSql As String = ""
        Dim odsSkip As DataSet = Nothing
        Dim lngItemIdx As Integer

        SkipSetting_By_C11_KOUMOKU = -255
        Try
            PO_ErrMsg = ""

            strSql = ""
            strSql += "SELECT"
            strSql += " A.* "
            strSql += "FROM"
            strSql += " C11_KOUMOKU AS A "
            strSql += "WHERE"
            strSql += " A.DEN_BNR_CD = 'F' AND"
            strSql += " A.CHECK_FL = 1 AND"
            strSql += " A.SIYO_KBN = 1 AND"
            ' The company code is the only value concatenated into the SQL. Single quotes in it
            ' are doubled so that it stays one literal.
            strSql += " A.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            odsSkip = New DataSet
            ' The result status decides the path. `Ok` goes on to the loop, `Inv` (no rows)
            ' returns 0 with nothing skipped, and any other status returns -255 with a
            ' read-failure message.
            Com01Err = FK01.gcnnMain.ExecuteAdapter(strSql, odsSkip, "")

            Select Case Com01Err
                Case Com01Def.Com01Err.Ok
                    'UPできた場合、問題なし
                Case Com01Def.Com01Err.Inv
                    '該当レコードがない場合(無し)
                    Return 0
                Case Else
                    PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。"
                    Exit Function
            End Select

            'LOOP
            For lngItemIdx = 0 To odsSkip.Tables(0).Rows.Count() - 1
                ' The `KOUMOKU` value is trimmed before matching. Values not listed here are
                ' ignored, and a repeated value simply sets the same flag again.
                Select Case Trim(odsSkip.Tables(0).Rows(lngItemIdx).Item("KOUMOKU"))
                    Case "SOUKO_CD"
                        txtSoukoCd.TabStop = False
                    Case "SEIBI_YMD"
                        txtDenYmd.TabStop = False
                    Case "TAN_CD"
                        txtTanCd.TabStop = False
                    Case "TEKI_CD"
                        txtTekiCd.TabStop = False
                    Case "TEKI_NM"
                        txtTekiNm.TabStop = False
                    'スプレッドフィールドをスキップに設定 
                    Case "SUR"
                        ' Only the quantity and note fields can be made skippable this way. Their
                        ' `ZAN` counterparts and the key fields are fixed by `SetSpdInfo`.
                        m_SpdInfo.Fld(fldId.SUR).IsSkip = True
                    Case "BIKOU"
                        m_SpdInfo.Fld(fldId.BIKOU).IsSkip = True
                    Case "SYANAI_SEIBI_1_SUR"
                        m_SpdInfo.Fld(fldId.SYANAI_SEIBI_1_SUR).IsSkip = True
                    Case "SYANAI_SEIBI_2_SUR"
                        m_SpdInfo.Fld(fldId.SYANAI_SEIBI_2_SUR).IsSkip = True
                    Case "SYANAI_SEIBI_3_SUR"
                        m_SpdInfo.Fld(fldId.SYANAI_SEIBI_3_SUR).IsSkip = True
                End Select
            Next

            SkipSetting_By_C11_KOUMOKU = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            '後処理
            Try
                ' This also runs on the early `Return 0`. Disposal errors are swallowed so that
                ' they cannot replace the function's result.
                If odsSkip IsNot Nothing Then
                    odsSkip.Dispose()
                    odsSkip = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
#End Region


#Region "その他の小さい汎用処理"
    '----------------------------------------------------------------------
    '   機能：ヘッダー部の非表示項目により空の行を非表示とする
    '
    '   戻値：  0:成功 -255:失敗 ->エラーメッセージ：PO_ErrMsg 参照
    '----------------------------------------------------------------------
    Private Function ShrinkHeaderPanel(ByRef PO_ErrMsg As String) As Integer
        ' Hides header sub-panels whose children are all invisible, then sets the header group's
        ' height from the lowest visible sub-panel.
        Const FUNCTION_NAME As String = "ShrinkHeaderPanel"

        Dim ctlPanel As Control = New Control()      'Panel内のPanel取得用

        Dim ctlChild As Control = New Control()     'スクエアヘッダPanel内の子コントロール
        Dim blnShow As Boolean                      'スクエアヘッダPanel内に表示されるコントロールの有無
        Dim intTopOfCtl As Integer = 0              '非表示処理後のスクエアヘッダの高さ

        ShrinkHeaderPanel = -255

        Try
            PO_ErrMsg = ""

            ''まず、スクエアヘッダPanel内のPanelを対象にして
            'すべての子コントロールの表示がFalseだったら、Panel.Visible を False へ
            '(表示されるコントロールが一つでもあったら、Panel.Visible は True（引継表示と非表示の記載対策　例：引継明細（ｻｰﾎﾞｽ切り替え伝票用)))
            For Each ctlPanel In pnlHd.Controls
                ' Only controls whose runtime type name is exactly `Panel` are examined. A panel
                ' stays shown if at least one child is visible, and the loop stops at the first
                ' one found.
                If ctlPanel.GetType.Name = "Panel" Then
                    blnShow = False
                    For Each ctlChild In ctlPanel.Controls
                        If ctlChild.Visible Then
                            blnShow = True
                            Exit For
                        End If
                    Next
                    If blnShow = False Then
                        ctlPanel.Visible = False
                    Else
                        ctlPanel.Visible = True
                    End If
                End If
            Next


            'スクエアヘッダーPanel内のPanelにより、スクエアヘッダグループボックスをリサイズ
            'Panel内に表示されているPanelがあるかチェック（上位からの　表示されているPanelのTopの値をチェック）
            For Each ctlChild In pnlHd.Controls

                ' The largest `Top` + `Height` among visible panels is the bottom edge of the
                ' content. Hidden panels do not count, even if they lie lower.
                If ctlChild.GetType.Name = "Panel" And ctlChild.Visible Then
                    With ctlChild
                        '最大の値を設定
                        If .Top + .Height > intTopOfCtl Then
                            intTopOfCtl = .Top + .Height
                        End If
                    End With
                End If
            Next
            ' A fixed margin of 37 is added below that edge. Panels ending at 60 and 120 give a
            ' height of 157, and with no visible panel the height is 37.
            grpHd.Height = intTopOfCtl + 37

            ShrinkHeaderPanel = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try
    End Function
#End Region

End Class
