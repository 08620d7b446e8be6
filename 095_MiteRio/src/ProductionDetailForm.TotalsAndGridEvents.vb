' Fills the totals sheet from the first table of the form's dataset, sets up its key and amount
' column headers, and draws border lines on cell ranges of the main sheet. It also copies the
' search conditions between the shared MDL_LZ61_Main.m_curJoken object and the form's controls,
' and switches the form between its modes by showing or hiding panels and enabling or disabling
' the function buttons. After a sort of the detail sheet it re-stripes the row groups, and a
' double-click on a detail row starts the external entry program for that row's number, then polls
' the active-program table until that program has registered itself. Every routine builds any
' error text in strMsg, or in PO_ErrMsg for ReadPgHandle, and shows it once in its Finally block,
' so an early Exit inside Try still reaches that message and any clean-up. SubF5Syori and
' SubF6Syori are overridden with empty bodies, and SubChangeMode sets F5 and F6 to OutOfUse in
' every mode.
Option Strict On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports MiteRio.FK01

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "メンバー定数宣言 (Member Const Declarations)"
#End Region

    '----------------------------------------------------------------------------------

    '　機能      : 表示データ 合計作成 (スプレッド)
    '　返り　　  : 異常あればマイナス値
    '----------------------------------------------------------------------------------
    Private Function ShowDataGokei() As Integer

        Dim strMsg As String = ""
        ' The function result stays at -255 unless the Return 0 at the end is reached, so any
        ' exception leaves a negative value for the caller.
        ShowDataGokei = -255

        Try

            ' The row count and the first group total are reset before the sheet is bound to the
            ' table again, so rows and sums from an earlier search are not carried over.
            m_shtSum.RowCount = 0
            _groupTotals(0).Initialize()

            Dim dtbGokei As DataTable = _dataSet.Tables(0)

            '合計SPにデータ表示
            m_shtSum.DataSource = _dataSet.Tables(0)

            'ヘッダー表示をメインSheetとあわせる
            m_shtSum.ColumnHeader.Rows(0).Height = CSng(21)

            '表ヘッダー（キー項目）
            m_shtSum.ColumnHeader.Cells(0, 1).Text = MDL_LZ61_Main.m_curJoken.Key(1)
            ' Each key takes two columns: key 1 uses columns 1 and 2, key 2 uses 3 and 4, and key
            ' 3 uses 5 and 6. An empty key name hides its pair, and the header text goes only on
            ' the first column of each pair.
            If MDL_LZ61_Main.m_curJoken.Key(2) = "" Then
                m_shtSum.Columns(3).Visible = False
                m_shtSum.Columns(4).Visible = False
            Else
                m_shtSum.Columns(3).Visible = True
                m_shtSum.Columns(4).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 3).Text = MDL_LZ61_Main.m_curJoken.Key(2)
            End If
            If MDL_LZ61_Main.m_curJoken.Key(3) = "" Then
                m_shtSum.Columns(5).Visible = False
                m_shtSum.Columns(6).Visible = False
            Else
                m_shtSum.Columns(5).Visible = True
                m_shtSum.Columns(6).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 5).Text = MDL_LZ61_Main.m_curJoken.Key(3)
            End If

            '表ヘッダー（完成品項目）
            Select Case MDL_LZ61_Main.m_curJoken.GokeiType

                ' Columns 7 to 9 hold quantity, weight and amount. Their headers follow the totals
                ' type, and a type not listed here leaves the previous header text in place.
                Case CellDefinitions.enmGokeiType.Kansei
                    m_shtSum.ColumnHeader.Cells(0, 7).Text = "完成員数"
                    m_shtSum.ColumnHeader.Cells(0, 8).Text = "完成重量"
                    m_shtSum.ColumnHeader.Cells(0, 9).Text = "完成金額"

                Case CellDefinitions.enmGokeiType.Kousei
                    m_shtSum.ColumnHeader.Cells(0, 7).Text = "構成員数"
                    m_shtSum.ColumnHeader.Cells(0, 8).Text = "構成重量"
                    m_shtSum.ColumnHeader.Cells(0, 9).Text = "構成金額"

                Case CellDefinitions.enmGokeiType.Zairyo
                    m_shtSum.ColumnHeader.Cells(0, 7).Text = "材料員数"
                    m_shtSum.ColumnHeader.Cells(0, 8).Text = "材料重量"
                    m_shtSum.ColumnHeader.Cells(0, 9).Text = "材料金額"

                Case CellDefinitions.enmGokeiType.Nyuko
                    m_shtSum.ColumnHeader.Cells(0, 7).Text = "入庫員数"
                    m_shtSum.ColumnHeader.Cells(0, 8).Text = "入庫重量"
                    m_shtSum.ColumnHeader.Cells(0, 9).Text = "入庫金額"
            End Select

            'スプレッド幅調整
            For ii As Integer = 1 To 6
                ' Key columns are sized to their content, while the three figure columns get a
                ' fixed width of 110.
                m_shtSum.Columns(ii).Width = m_shtSum.Columns(ii).GetPreferredWidth()
            Next
            m_shtSum.Columns(7).Width = CSng(110)
            m_shtSum.Columns(8).Width = CSng(110)
            m_shtSum.Columns(9).Width = CSng(110)

            ' Styles cover every data row from 0 to RowCount - 1. Key columns get the text style
            ' and columns 7 and 8 get their own number styles, while column 9 is not restyled
            ' here.
            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 8, m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            For ii As Integer = 0 To m_shtSum.RowCount - 1
                ' Column 0 holds a flag, and a row whose flag converts to 1 is shaded light blue
                ' across all columns. CInt needs a value that converts to an integer, and a failed
                ' conversion is caught below and shown.
                If CInt(m_shtSum.Cells(ii, 0).Value) = 1 Then
                    'この処理が無くてもOK(合計行は背景色黄色で)
                    m_shtSum.Cells(ii, 0, ii, m_shtSum.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            Next

            '合計行固定
            m_shtSum.FrozenTrailingRowCount = 1

            '合計行強調色
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            ' The last row is treated as the grand-total row. It stays frozen at the bottom while
            ' scrolling and is drawn in the totals colours, overriding any light-blue shading
            ' applied by the loop above.
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            ' 0 means success. Any exception instead leaves the -255 set at the top.
            Return 0

        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message shows the exception text, then the type and name of the method from the
            ' current stack frame. Finally displays it once with the form's title.
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '　機能      : SPREAD罫線つけ
    '----------------------------------------------------------------------------------
    '　機能説明  : 指定セル群に罫線をつける
    '----------------------------------------------------------------------------------
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean,
                            ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer,
                            ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer,
                            ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer


        Dim strMsg As String = ""
        ' Borders are drawn on the active sheet of spdMain, not on the totals sheet. The function
        ' returns 0 on success and otherwise -255.
        SpdWriteKeisen = -255


        Try

            Dim cmpTop As ComplexBorderSide = Nothing
            Dim cmpLeft As ComplexBorderSide = Nothing
            Dim cmpRight As ComplexBorderSide = Nothing
            Dim cmpBottom As ComplexBorderSide = Nothing

            Dim sv As SheetView = spdMain.ActiveSheet
            ' CellRange takes a start row and column followed by a row count and a column count,
            ' not end coordinates. For example, (2, 1, 3, 4) covers rows 2 to 4 and columns 1 to
            ' 4.
            Dim crTarget As New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            ' A side left as Nothing gets no outline line, so each of the four flags independently
            ' turns on a thin line on that edge of the block.
            If PI_LineTop Then
                cmpTop = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            End If
            If PI_LineLeft Then
                cmpLeft = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            End If
            If PI_LineRight Then
                cmpRight = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            End If
            If PI_LineBottom Then
                cmpBottom = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)
            End If

            'まず外枠を
            sv.SetOutlineBorder(crTarget, New ComplexBorder(cmpLeft, cmpTop, cmpRight, cmpBottom))
            '次に内枠を
            Dim cmpI As New ComplexBorderSide(ComplexBorderSideStyle.HairLine)
            ' Only the first (left) side of the inside border is set. This gives hairline
            ' separators between columns with no horizontal inner lines, while the thin outline
            ' drawn just before marks the block edge.
            sv.SetInsideBorder(crTarget, New ComplexBorder(cmpI, Nothing, Nothing, Nothing))

            Return 0  '********** 0:正常 ***********

        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '----------------------------------------------------------------------------------

    '　機能      : 画面表示値→条件編集
    '----------------------------------------------------------------------------------
    Private Sub SetCtrlFromJoken()

        Dim strMsg As String = ""

        Try

            ' Pushes the stored conditions back into the controls. The three key combos, the
            ' office combo, the state check boxes, the product code and the staff code are
            ' restored here.
            With MDL_LZ61_Main.m_curJoken
                '表示
                'cboKey1
                FK04.FK04_GetComboSelectIndex(CObj(Me.cboKey1), .Key(1), True，0, 0)
                'cboKey2
                FK04.FK04_GetComboSelectIndex(CObj(Me.cboKey2), .Key(2), True，0, 0)
                'cboKey3
                FK04.FK04_GetComboSelectIndex(CObj(Me.cboKey3), .Key(3), True，0, 0)

                '進捗状況(未着手)
                Me.chkPrdState_Mi.Checked = .PrdState_Mi
                '進捗状況(製造中)
                Me.chkPrdState_Start.Checked = .PrdState_Start
                '進捗状況(完成)
                Me.chkPrdState_Finish.Checked = .PrdState_Finish

                Me.txtKanseihinCd.Text = .KanseihinCd
                ' CdCheck runs right after the code is assigned so that the name shown next to it
                ' matches the restored code.
                Me.txtKanseihinCd.CdCheck()       '完成品コードチェック(名称を表示)

                '事業所
                FK04.FK04_GetComboSelectIndex(CObj(Me.cboJigyou), .JigyouCd, True，0, 0)

                '担当コード
                Me.txtTanCd.Text = .TanCd
                Me.txtTanCd.CdCheck()       '担当コードチェック(名称を表示)

            End With
            Return

        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '----------------------------------------------------------------------------------

    '　機能      : 条件格納
    '----------------------------------------------------------------------------------
    Private Sub SetJokenFromCtrl()

        Dim strMsg As String = ""

        Try

            ' Mirror of SetCtrlFromJoken. Dates are stored trimmed, and the office code is taken
            ' from the selected item's Tag rather than from its display text.
            With MDL_LZ61_Main.m_curJoken

                '----------------------------------------
                '　入力値を取得→条件にセット
                '----------------------------------------
                'キー
                .Key(1) = Me.cboKey1.SelectedItem.Text
                ' SelectedItem must not be Nothing on any of the three key combos. If it is, the
                ' exception is caught and shown, and the remaining fields are not stored.
                .Key(2) = Me.cboKey2.SelectedItem.Text
                .Key(3) = Me.cboKey3.SelectedItem.Text

                '進捗状況(未着手)
                .PrdState_Mi = Me.chkPrdState_Mi.Checked
                '進捗状況(製造中)
                .PrdState_Start = Me.chkPrdState_Start.Checked
                '進捗状況(完成)
                .PrdState_Finish = Me.chkPrdState_Finish.Checked

                '伝票年月日（Fr-To）
                .DenYmdFr = Trim(Me.txtDenYmdFr.Text)
                .DenYmdTo = Trim(Me.txtDenYmdTo.Text)
                '予定年月日（Fr-To）
                .YoteiYmdFr = Trim(Me.txtYoteiYmdFr.Text)
                .YoteiYmdTo = Trim(Me.txtYoteiYmdTo.Text)

                '製造開始年月日（Fr-To）
                .StartYmdFr = Trim(Me.txtStartYmdFr.Text)
                .StartYmdTo = Trim(Me.txtStartYmdTo.Text)
                '製造完了年月日（Fr-To）
                .EndYmdFr = Trim(Me.txtFinishFr.Text)
                .EndYmdTo = Trim(Me.txtFinishTo.Text)

                '連絡事項最終変更年月日（Fr-To）
                .ChgYmdFr = Trim(Me.txtChgYmdFr.Text)
                .ChgYmdTo = Trim(Me.txtChgYmdTo.Text)

                ' The code check runs before the product code is read, so the stored value is the
                ' text the control holds after that check.
                Me.txtKanseihinCd.CdCheck()       '完成品コードチェック(名称を表示)
                '完成品コード
                .KanseihinCd = Trim(Me.txtKanseihinCd.Text)

                '事業所
                .JigyouCd = CStr(Me.cboJigyou.SelectedItem.Tag)
                '担当コード
                .TanCd = Me.txtTanCd.Text

            End With

            Return

        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '----------------------------------------------------------------------------------

    '　機能      : モード切り替え
    '----------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""

        Try

            ' Each mode sets buttons F5 to F11 explicitly, so the result does not depend on the
            ' previous mode.
            Select Case PI_Mode

                ' Initial-error mode hides the condition panel and disables every function button,
                ' leaving the form unusable for searching.
                Case MyMode.InitErr

                    '条件パネルを非表示
                    Me.pnl1.Visible = False

                    'ボタン
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                ' Initial mode shows the condition panel, enables only F9 and focuses the
                ' condition combo.
                Case MyMode.Init

                    '条件パネルを表示
                    Me.pnl1.Visible = True

                    'ボタン
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    '先頭へフォーカス
                    Me.ActiveControl = Me.cboJoken

                ' Display mode enables F8 to F11, shows the main sheet and gives it focus. The
                ' condition panel's visibility is left unchanged.
                Case MyMode.Hyoji

                    'ボタン
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.CanUse)

                    'スプレッド表示
                    Me.spdMain.Visible = True

                    '先頭へフォーカス
                    Me.ActiveControl = Me.spdMain

                ' An unknown mode builds an error message but does not return. Execution still
                ' reaches the m_mode assignment below, and Finally shows the text.
                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            ' m_mode records the requested mode after the buttons are set, so other code reading
            ' it sees the mode just applied.
            m_mode = PI_Mode

            Return

        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '　ソート後、背景色を変える
    '-------------------------------------------------------------------------------
    Private Sub spdMain_AutoSortedColumn(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.AutoSortedColumnEventArgs) Handles spdMain.AutoSortedColumn

        ' A non-empty column 0 marks the first row of a group of LineCount rows. Each group is
        ' coloured from column 1 to the last column, and column 0 itself is never recoloured.
        For ii As Integer = 0 To _detailSheet.RowCount - 1

            If _detailSheet.Cells(ii, 0).Text <> "" Then
                ' The first row and any group after a blank-keyed row restart as White. Otherwise
                ' the group takes the opposite of the previous row's column-1 colour. For example,
                ' with LineCount 1 and keys in rows 0, 1 and 2, the colours run White, then
                ' LightBlue, then White.
                If ii = 0 Then
                    _detailSheet.Cells(ii, 1, ii + MDL_LZ61_Main.m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White
                ElseIf _detailSheet.Cells(ii - 1, 0).Text = "" Then
                    _detailSheet.Cells(ii, 1, ii + MDL_LZ61_Main.m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White
                ElseIf _detailSheet.Cells(ii - 1, 1).BackColor = FK01.gcolorLightBlue Then
                    _detailSheet.Cells(ii, 1, ii + MDL_LZ61_Main.m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = Color.White
                Else
                    _detailSheet.Cells(ii, 1, ii + MDL_LZ61_Main.m_curJoken.LineCount - 1, _detailSheet.ColumnCount - 1).BackColor = FK01.gcolorLightBlue
                End If
            End If
        Next

    End Sub

    '-------------------------------------------------------------------------------
    '　生産入力起動
    '-------------------------------------------------------------------------------
    Private Sub spdMain_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick

        Dim hwd As IntPtr
        Dim strMsg As String = ""

        Dim strCmd As String
        Dim intRet As Integer

        Try

            ' Only sheet 0 (the detail sheet) reacts to a double-click. Exit Sub here still runs
            ' Finally, which re-enables the form.
            If Me.spdMain.ActiveSheetIndex = 1 Then Exit Sub

            ' The entry program is opened only when the user has edit or view permission for
            ' m_nKyokaKbn_UriInp.
            If FK01_Kengen_CanEdit(m_nKyokaKbn_UriInp) = False And FK01_Kengen_CanSyokai(m_nKyokaKbn_UriInp) = False Then Exit Sub

            Dim strKanriNo As String = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)

            ' Rows with an empty column 0, such as continuation or blank rows, carry no number and
            ' are ignored.
            If strKanriNo = "" Then Exit Sub

            ' The form is disabled with a wait cursor while the program is checked, registered and
            ' started. Finally restores both on every path.
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'バッチファイルに渡す引数を組み立てる
            strCmd = FK01.gstrKaiCd _
                   & " " & FK01.gstrInpMan _
                   & " " & FK01.gstrTanmatu _
                   & " " & FK01.gstrTanmatuName _
                   & " " & "0" _
                   & " " & "即時修正" _
                   & " " & strKanriNo

            ' プログラム起動許可判定
            intRet = FK01.FK01_FncCheckHyojiPG(C_URIINP_PGID, hwd, strMsg)
            ' A negative result exits. Any text the call left in strMsg is shown by Finally.
            If intRet < 0 Then
                Exit Sub
            End If
            ' 15 from the display check is treated as the entry screen already being open, and the
            ' user is told to close it first.
            If intRet = 15 Then
                MessageBox.Show("生産入力画面は表示中です。先に生産入力画面を閉じてください", "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim strKinsiPgID As String = ""
            Dim strKinsiPgNm As String = ""

            'プログラム起動登録
            intRet = FK01.FK01_FncEntry_PGID(C_URIINP_PGID, strKinsiPgID, strKinsiPgNm, strMsg, False)
            ' A positive result means a conflicting program is registered on another terminal, and
            ' its name goes into the message. A negative result exits with whatever strMsg already
            ' holds.
            If intRet <> 0 Then
                If intRet > 0 Then
                    strMsg = "他の端末で 『" & strKinsiPgNm & "』 が起動されているため、" & vbCrLf _
                           & "この端末で 『生産入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            '起動
            Dim objProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(m_exePath_UriInp, strCmd)

            ' A Nothing result from Process.Start is reported as a start failure.
            If objProcess Is Nothing Then

                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg

            Else
                ' Dispose releases only this form's Process object, not the started program.
                objProcess.Dispose()

                Dim intCnt As Integer = 0

                ' Polls every 100 ms until the new program has written a non-zero window handle
                ' for this terminal and company.
                Do While True

                    System.Threading.Thread.Sleep(100)

                    intRet = ReadPgHandle(C_URIINP_PGID, strMsg)
                    If intRet = 0 Then        '起動済み
                        Exit Do
                    ElseIf intRet = 15 Then        '未起動       
                        intCnt = intCnt + 1
                        ' After 51 misses (about 5 seconds at 100 ms each) the loop stops quietly
                        ' without an error message.
                        If intCnt > 50 Then  '5秒以上起動せず
                            Exit Do
                        End If
                    Else        'エラー
                        ' ReadPgHandle has already shown its own error, so strMsg is cleared to
                        ' keep Finally from showing it a second time.
                        strMsg = ""
                        Exit Sub
                    End If

                Loop

            End If


        Catch ex As Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '　プログラムハンドル起動確認（生産入力）
    '-------------------------------------------------------------------------------
    Private Function ReadPgHandle(ByVal PI_PgId As String _
                                  , ByRef PO_ErrMsg As String _
                                  ) As Integer

        Dim er As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As System.Data.DataSet = Nothing
        ReadPgHandle = -255

        Try

            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""

            ' The ID is trimmed first, so an ID made only of spaces is rejected with a message.
            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQL = ""
            strSQL = strSQL & "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL = strSQL & " WHERE"
            strSQL = strSQL & "   HWND <> 0 AND "
            ' Single quotes are doubled in each value before it is put into the SQL literal, so a
            ' quote cannot end the string early.
            strSQL = strSQL & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL = strSQL & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            strSQL = strSQL & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            er = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")
            ' A negative result from ExecuteAdapter is a read failure, and the function then keeps
            ' -255.
            If er < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            ' Inv (no matching row) returns 15, meaning the program has not registered a handle
            ' yet. The caller keeps polling on this value.
            If er = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15    'プログラム未起動
                Exit Try
            End If

            ' Any other non-negative result means a row with a non-zero HWND exists, so the
            ' program is running.
            ReadPgHandle = 0        '作動中
            Exit Try

        Catch ex As System.Exception
            '共通例外処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try

        Finally

            ' Errors are shown here as well as returned in PO_ErrMsg, so a caller that also
            ' displays PO_ErrMsg must clear it first.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

    End Sub

    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()

    End Sub
End Class
