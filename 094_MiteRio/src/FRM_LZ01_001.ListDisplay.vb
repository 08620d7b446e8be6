' Builds and runs the screens of the 入出庫明細表 form on FarPoint Spread sheets. It appends coloured,
' bordered subtotal blocks to the detail sheet, binds the summary table to the summary sheet, and
' copies the grouping keys and date ranges between the controls and m_curJoken. It also sets which
' function keys work in each display mode. Double-clicking a detail row launches the external
' entry program for that row's number, after checking a shared active-program table, and then
' polls that table until the new program registers. Functions return 0 on success and -255 by
' default, and most show their own error message from a Finally block.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports VBReport
Imports System.Drawing.Printing
Imports System.Threading

Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    '許可区分

    '入出庫入力EXEパス

    'EXCEL書き込み項目リスト

    '明細表シートへの参照(シート複製の為の設定保存用)

    '集計グループ(変化・変化+)ごとの合計構造体
    '集計グループ(変化・変化+)ごとのキー名称

    '-------------------------------------------------------------------------------
    ' 機能      : 計を挿入する(マスター)
    '
    ' 返り値    : 功罪0(ＯＫ)、情報メッセージ、警告メッセージ -1(ＮＧ)、エラーメッセージ -255(例外発生)
    '
    ' 機能説明  : 
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Private Function AddRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Describes one output field of the block: its field name and a cell offset (pt) inside
        ' the LineCount-row group.
        Dim cdef As MDL_LZ01_001.CellDef
        Dim prev_row As Integer
        Dim Crow As Integer
        Dim Ccol As Integer

        ' Starts at -255 so that any early exit not marked as success, including a border failure,
        ' reports an error.
        AddRowHyo_Kei = -255

        Try
            PO_ErrMsg = ""

            ' Level 0 is the grand total and only needs GokeiOn. Levels 1 and up also need a key
            ' column name, so an unused key level adds no rows and still counts as success.
            If PI_KeyNo = 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = True Then
                Else
                    AddRowHyo_Kei = 0
                    Exit Function
                End If
            Else
                If (m_curJoken.GokeiOn(PI_KeyNo) = False) Or (m_curJoken.ColNm_Key(PI_KeyNo) = "") Then
                    AddRowHyo_Kei = 0
                    Exit Function
                End If
            End If

            '行追加
            prev_row = m_shtHyo.RowCount
            ' Each subtotal takes LineCount rows, matching the multi-line layout of a detail
            ' record. For example, LineCount 2 appended to a 10-row sheet gives rows 10 and 11.
            m_shtHyo.RowCount += m_curJoken.LineCount

            '書式設定
            m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            'キー項目
            For Cc As Integer = 0 To m_cellList.Count - 1

                ' Only the seven field names listed below receive totals. Any other field in
                ' m_cellList stays a blank text cell in the subtotal block.
                cdef = m_cellList(Cc)

                ' Columns are shifted right by one from the layout position. Rows are offset from
                ' the first new row, so pt (2,1) with prev_row 10 lands at row 11, column 3.
                Ccol = cdef.pt.X + 1
                Crow = prev_row + cdef.pt.Y

                Select Case cdef.fieldNm
                    Case "SUR_NYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_SUR
                        ' Values come from the totals kept in m_grpKei for this key level, so
                        ' those totals must be complete before the block is added.
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Sur_Nyu

                    Case "INSU_NYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Insu_Nyu

                    Case "JUR_NYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Jur_Nyu

                    Case "SUR_SYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Sur_Syu

                    Case "INSU_SYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_SUR
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Insu_Syu

                    Case "JUR_SYU"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_JUR
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Jur_Syu

                    Case "TARGET_KIN"
                        m_shtHyo.Cells(Crow, Ccol).StyleName = C_STYLENAME_CURRENCY
                        m_shtHyo.Cells(Crow, Ccol).Value = m_grpKei(PI_KeyNo).Kin

                End Select
            Next

            '名称
            m_shtHyo.Cells(prev_row + (m_curJoken.LineCount - 1), 1).ColumnSpan = 3
            m_shtHyo.Cells(prev_row + (m_curJoken.LineCount - 1), 1).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"

            '罫線(計)
            If SpdWriteKeisen(True, prev_row, 0, m_curJoken.LineCount, m_shtHyo.ColumnCount, True, False, False, False) < 0 Then
                ' Leaves with -255 and an empty PO_ErrMsg, because SpdWriteKeisen has already
                ' shown its own message.
                Exit Function
            End If

            '色付け
            Select Case PI_KeyNo
                Case 1
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Blue
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender

                Case 2
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Green
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender

                Case 3
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = Color.Firebrick
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = Color.Lavender

                Case Else
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).BackColor = gcolorGokeiBack
                    m_shtHyo.Cells(prev_row, 0, m_shtHyo.RowCount - 1, m_shtHyo.ColumnCount - 1).ForeColor = gcolorGokeiFore
            End Select

            AddRowHyo_Kei = 0
            Exit Function

        Catch ex As Exception

            ' Unlike the other methods here, the message is returned to the caller instead of
            ' being shown in a dialog.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name

        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 画面情報表示(集計) 
    '
    ' 返り値    : 功罪0(ＯＫ)、情報メッセージ、警告メッセージ -1(ＮＧ)、エラーメッセージ -255(例外発生)
    '
    ' 機能説明  :  
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------     
    Private Function ShowDataGokei() As Integer

        Dim strMsg As String = ""

        ShowDataGokei = -255

        Try

            'データソース初期化
            m_shtSum.RowCount = 0

            'データをシートに展開
            m_grpKei(0).Initialize()

            Dim dt As DataTable = m_ds.Tables(0)

            ' The sheet takes its rows from the first table of m_ds. Which columns hold key names,
            ' values and the group number follows that table's column order.
            m_shtSum.DataSource = m_ds.Tables(0)
            m_shtSum.ColumnHeader.Rows(0).Height = 21.0F

            ' Column 1 is headed with the first key name. Key 2 uses columns 3–4 and key 3 uses
            ' columns 5–6, and each pair is hidden when its key is blank, so the sheet shows one
            ' to three key groupings.
            m_shtSum.ColumnHeader.Cells(0, 1).Text = m_curJoken.Key(1)
            If m_curJoken.Key(2) = "" Then
                m_shtSum.Columns(3).Visible = False
                m_shtSum.Columns(4).Visible = False
            Else
                m_shtSum.Columns(3).Visible = True
                m_shtSum.Columns(4).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 3).Text = m_curJoken.Key(2)
            End If
            If m_curJoken.Key(3) = "" Then
                m_shtSum.Columns(5).Visible = False
                m_shtSum.Columns(6).Visible = False
            Else
                m_shtSum.Columns(5).Visible = True
                m_shtSum.Columns(6).Visible = True
                m_shtSum.ColumnHeader.Cells(0, 5).Text = m_curJoken.Key(3)
            End If

            ' Key columns are sized to fit their content, while the six value columns 7–12 share a
            ' fixed width of 95.
            For Ccol As Integer = 1 To 6
                m_shtSum.Columns(Ccol).Width = m_shtSum.Columns(Ccol).GetPreferredWidth
            Next
            m_shtSum.Columns(7).Width = 95.0F
            m_shtSum.Columns(8).Width = 95.0F
            m_shtSum.Columns(9).Width = 95.0F
            m_shtSum.Columns(10).Width = 95.0F
            m_shtSum.Columns(11).Width = 95.0F
            m_shtSum.Columns(12).Width = 95.0F

            '書式設定
            m_shtSum.Cells(0, 1, m_shtSum.RowCount - 1, 6).StyleName = C_STYLENAME_TEXT
            ' The value columns form two groups of three, with styles repeating as 7/10, 8/11 and
            ' 9/12.
            m_shtSum.Cells(0, 7, m_shtSum.RowCount - 1, 7).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 8, m_shtSum.RowCount - 1, 8).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 9, m_shtSum.RowCount - 1, 9).StyleName = C_STYLENAME_CURRENCY
            m_shtSum.Cells(0, 10, m_shtSum.RowCount - 1, 10).StyleName = C_STYLENAME_SUR
            m_shtSum.Cells(0, 11, m_shtSum.RowCount - 1, 11).StyleName = C_STYLENAME_JUR
            m_shtSum.Cells(0, 12, m_shtSum.RowCount - 1, 12).StyleName = C_STYLENAME_CURRENCY

            '背景色(グループNo1の行に色を付ける)
            For Crow As Integer = 0 To m_shtSum.RowCount - 1
                ' Column 0 holds a group number; rows with group 1 are tinted. A non-numeric value
                ' makes CInt throw, and the Catch below reports it.
                If CInt(m_shtSum.Cells(Crow, 0).Value) = 1 Then
                    m_shtSum.Cells(Crow, 0, Crow, m_shtSum.ColumnCount - 1).BackColor = gcolorLightBlue
                End If
            Next

            'ウィンドウティングエラー回避の為"SUMMARY行数固定"をMAIN集計行より前に設定しておく。
            m_shtSum.FrozenTrailingRowCount = 1
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).BackColor = gcolorGokeiBack
            m_shtSum.Cells(m_shtSum.RowCount - 1, 0, m_shtSum.RowCount - 1, m_shtSum.ColumnCount - 1).ForeColor = gcolorGokeiFore

            ShowDataGokei = 0
            Exit Function

        Catch ex As Exception
            'エラー発生

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If strMsg <> "" Then
                ' The message is shown in Finally, so the return value alone tells the caller
                ' whether it needs to report anything.
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 罫線描画(データレイアウト)                                  *
    '                                                                              *
    ' 返り値    : ０以上      (ＯＫ)                                        *
    '             ０未満(ＮＧ)                                                *
    '                         -1(入力エラー) : 情報メッセージ、警告メッセージ *
    '                       -255(例外発生)   : エラーメッセージ               *
    ' 機能説明  : 罫線描画                                                     *
    '                                                                              *
    ' 備考      :
    '                                                                              *
    '===============================================================================
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, _
                                    ByVal PI_TopRow As Integer, _
                                    ByVal PI_LeftCol As Integer, _
                                    ByVal PI_RowCount As Integer, _
                                    ByVal PI_ColCount As Integer, _
                                    ByVal PI_LineTop As Boolean, _
                                    ByVal PI_LineLeft As Boolean, _
                                    ByVal PI_LineRight As Boolean, _
                                    ByVal PI_LineBottom As Boolean) As Integer

        Dim strMsg As String = ""

        SpdWriteKeisen = -255

        Try

            Dim cbsTop As ComplexBorderSide = Nothing
            Dim cbsLeft As ComplexBorderSide = Nothing
            Dim cbsRight As ComplexBorderSide = Nothing
            Dim cbsBottom As ComplexBorderSide = Nothing

            Dim shtTarget As SheetView = spdMain.ActiveSheet

            ' CellRange takes the top row, left column, row count and column count. For example,
            ' (10, 0, 2, 13) covers rows 10–11 and columns 0–12.
            Dim crgMeisai As New CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            ' Sides left as Nothing get no outline, so AddRowHyo_Kei, which passes only the top
            ' flag, gets a double line above the subtotal block.
            If PI_LineTop = True Then
                cbsTop = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineLeft = True Then
                cbsLeft = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineRight = True Then
                cbsRight = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If
            If PI_LineBottom = True Then
                cbsBottom = New ComplexBorderSide(ComplexBorderSideStyle.DoubleLine)
            End If

            shtTarget.SetOutlineBorder(crgMeisai, New ComplexBorder(cbsLeft, cbsTop, cbsRight, cbsBottom))

            Dim cbs As ComplexBorderSide
            cbs = New ComplexBorderSide(ComplexBorderSideStyle.ThinLine)

            ' Only the left side of the inside border is set, giving thin vertical lines between
            ' the cells of the range.
            shtTarget.SetInsideBorder(crgMeisai, New ComplexBorder(cbs, Nothing, Nothing, Nothing))

            ' This function only returns 0 or -255; it has no path that returns -1.
            SpdWriteKeisen = 0
            Exit Function

        Catch ex As Exception
            'エラー発生
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                                   New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                   New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : 情報セット(ジョブ→画面) 
    '
    ' 返り値    : 功罪0(ＯＫ)、情報メッセージ、警告メッセージ -1(ＮＧ)、エラーメッセージ -255(例外発生)
    '
    ' 機能説明  : ジョブ情報を画面に設定
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Private Sub SetCtrlFromJoken()

        Dim strMsg As String = ""

        Try

            ' Selects, in each key combo, the item matching the stored key name; this is the
            ' reverse of SetJokenFromCtrl.
            With m_curJoken
                'キー項目1
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                'キー項目2
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                'キー項目3
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)
            End With

            Exit Sub

        Catch ex As Exception
            'エラー発生

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '-------------------------------------------------------------------------------
    ' 機能      : 情報セット(画面→ジョブ) 
    '
    ' 返り値    : 功罪0(ＯＫ)、情報メッセージ、警告メッセージ -1(ＮＧ)、エラーメッセージ -255(例外発生)
    '
    ' 機能説明  : 画面情報をジョブにセット
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Private Sub SetJokenFromCtrl()

        Dim strMsg As String = ""

        Try

            ' If a combo has no selected item, reading its Text throws; the Catch then shows the
            ' message and no further fields are copied.
            With m_curJoken
                'キー項目1
                .Key(1) = cboKey1.SelectedItem.Text
                'キー項目2
                .Key(2) = cboKey2.SelectedItem.Text
                'キー項目3
                .Key(3) = cboKey3.SelectedItem.Text
                '伝票日付FROM
                .DenYmdFr = Trim(txtDenYmdFr.Text)
                '伝票日付TO
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                '実行日付FROM
                .ChgYmdFr = Trim(txtChgYmdFr.Text)
                '実行日付TO
                .ChgYmdTo = Trim(txtChgYmdTo.Text)
            End With

            Exit Sub

        Catch ex As Exception
            'エラー発生

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                               New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub
    '-------------------------------------------------------------------------------
    ' 機能      : モード別画面表示制御 
    '
    ' 返り値    : 功罪0(ＯＫ)、情報メッセージ、警告メッセージ -1(ＮＧ)、エラーメッセージ -255(例外発生)
    '
    ' 機能説明  : PI_Modeに対応した内容で画面制御を行う 
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""

        Try

            Select Case PI_Mode

                ' For a failed start, the condition panel is hidden and every function key from F5
                ' to F11 is disabled.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    '処理ボタン制御(すべて使えないようにする)
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' In the initial mode only F9 is usable, and focus goes to the condition combo.
                Case MyMode.Init
                    pnl1.Visible = True
                    '処理ボタン制御(「クリア」以外は使えないようにする)
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = cboJoken

                ' In display mode, F9, F10 and F11 are usable and the grid takes focus. pnl1 keeps
                ' whatever visibility it already had.
                Case MyMode.Hyoji

                    '処理ボタン制御(「クリア」と「メニュー」「戻る」以外は使えないようにする)
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    ' For an unknown mode, no button state changes and the message is shown from
                    ' Finally.
                    strMsg = "入力パラメータが不正です。" & vbCrLf & _
                             "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"

            End Select

            ' m_mode is assigned after the Select, including in the unknown-mode branch.
            m_mode = PI_Mode

            Exit Sub

        Catch ex As Exception
            'エラー発生

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                     New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    Private Sub spdMain_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim intRet As Integer
        Dim MainFormHandle As IntPtr

        Dim strMsg As String = ""

        Try

            '集計表以外は処理しない
            If m_curJoken.SyukeiGokei = True Then
                Exit Sub
            End If

            ' The user needs either edit or view permission for the entry program's permission
            ' class, otherwise the double-click is ignored.
            If FK01_Kengen_CanEdit(m_nKyokaKbn_NskInp) = False And _
               FK01_Kengen_CanSyokai(m_nKyokaKbn_NskInp) = False Then
                Exit Sub
            End If

            Dim bangou As String
            ' Column 0 of the clicked row supplies the number passed to the entry program; a blank
            ' row does nothing.
            bangou = Trim(spdMain.ActiveSheet.Cells(e.Row, 0).Text)

            If bangou = "" Then
                Exit Sub
            End If

            ' The form is locked with a wait cursor during the launch; Finally restores both on
            ' every exit path, including the early ones above.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '起動パラメータの設定
            Dim strParam As String
            ' Concatenating onto the unassigned string works because VB treats Nothing as an empty
            ' string in &. The arguments are space-separated: company code, input user, terminal,
            ' terminal name, 0, 即時修正 and the row number.
            strParam &= gstrKaiCd & " "
            strParam &= gstrInpMan & " "
            strParam &= gstrTanmatu & " "
            strParam &= gstrTanmatuName & " "
            strParam &= "0 "
            strParam &= "即時修正 "
            strParam &= bangou

            'すでに起動されているかの検索
            intRet = FK01_FncCheckHyojiPG(C_NSKINP_PGID, MainFormHandle, strMsg)

            If intRet < 0 Then
                Exit Sub
            End If
            If intRet = 15 Then
                MessageBox.Show("入出庫入力画面は表示中です。先に入出庫入力画面を閉じてください", "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '起動中を登録
            Dim sPgId As String = ""
            Dim sPgName As String = ""

            ' A positive result means another terminal holds the program, and the message is
            ' rebuilt with the name returned in sPgName. A negative result keeps the message from
            ' the call.
            intRet = FK01_FncEntry_PGID(C_NSKINP_PGID, sPgId, sPgName, strMsg, False)
            If intRet <> 0 Then
                If intRet > 0 Then
                    strMsg = "他の端末で 『" & sPgName & "』 が起動されているため、" & vbCrLf & _
                             "この端末で 『入出庫入力』 を起動することはできません。"
                End If
                Exit Sub
            End If

            '起動
            If Process.Start(m_exePath_NskInp, strParam) Is Nothing Then
                strMsg = "プログラムの起動に失敗しました。" & vbCrLf & strMsg
                Exit Sub
            End If

            '起動したプログラムがある場合
            'WaitForInputIdle(Int32.MaxValue)でも良いがプレビューの場合にエラーとなってしまう為、自力でWait処理
            Dim iCount As Integer = 0
            ' Polls every 100 ms until the new program's handle row appears (result 0). Result 15
            ' retries, and the loop gives up silently once iCount reaches 51, roughly 5.1 seconds.
            Do

                'ウェイトコール
                System.Threading.Thread.Sleep(100)

                intRet = ReadPgHandle(C_NSKINP_PGID, strMsg)

                Select Case intRet

                    Case 0
                        Exit Do

                    Case 15
                        iCount += 1
                        If iCount > 50 Then
                            Exit Do
                        End If

                    Case Else
                        ' ReadPgHandle has already shown its error, so strMsg is cleared to avoid
                        ' a second dialog from Finally.
                        strMsg = ""
                        Exit Sub
                End Select

            Loop

            Exit Sub

        Catch ex As Exception
            'エラー発生

            strMsg = ex.Message & vbCrLf & vbCrLf & _
                                   New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                                   New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                Call MessageBox.Show(strMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Checks whether the named program has registered a nonzero window handle for this terminal
    ''' and company. It returns 0 when found, 15 when the query reports Com01Err.Inv, and -255 on
    ''' error.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Integer

        Dim cErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing

        ReadPgHandle = -255

        Try
            PO_ErrMsg = ""

            ' A blank program ID is rejected before any query, and the function returns -255.
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                '引数エラー
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Function
            End If

            strSQL = ""
            strSQL &= "SELECT HWND FROM C14_ACTIVE_PG "
            strSQL &= " WHERE"
            ' Rows with HWND 0 are excluded, so a program counts as present only once it has
            ' stored its window handle.
            strSQL &= "   HWND <> 0 AND "                'PROCESS起動のみ呼び出し
            ' Single quotes are doubled in each value before it is embedded in the SQL literal.
            strSQL &= "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQL &= "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQL &= "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet
            cErr = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If cErr < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Function
            ElseIf cErr = Com01Def.Com01Err.Inv Then
                ReadPgHandle = 15
                Exit Function
            End If

            ReadPgHandle = 0
            Exit Function

        Catch ex As Exception
            'エラー発生
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & _
                        New StackTrace().GetFrame(0).GetMethod().Name

        Finally

            ' Every error is shown here before returning, so callers must not show PO_ErrMsg
            ' again.
            If PO_ErrMsg <> "" Then
                Call MessageBox.Show(PO_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Function

    '-------------------------------------------------------------------------------
    ' 機能      : F5処理
    '
    ' 返り値    : なし
    '
    ' 機能説明  : F5ボタン押下時の処理
    '           : 例外が発生した場合は、呼び出し元のFRM_Com01_001クラスで捕捉する。
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()
        'なにもしない
    End Sub
    '-------------------------------------------------------------------------------
    ' 機能      : F6処理
    '
    ' 返り値    : なし
    '
    ' 機能説明  : F6ボタン押下時の処理
    '           : 例外が発生した場合は、呼び出し元のFRM_Com01_001クラスで捕捉する。
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF6Syori()
        'なにもしない
    End Sub
    '-------------------------------------------------------------------------------
    ' 機能      : F8処理
    '
    ' 返り値    : なし
    '
    ' 機能説明  : F8ボタン押下時の処理
    '           : 例外が発生した場合は、呼び出し元のFRM_Com01_001クラスで捕捉する。
    '
    ' 備考      : 
    '-------------------------------------------------------------------------------
    Protected Overrides Sub SubF8Syori()
        'なにもしない
    End Sub
End Class
