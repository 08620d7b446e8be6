' Configures the grid and screen state of the form for each input mode. SpdInitialize lays out the
' spreadsheet's visible columns from the field definitions in m_SpdInfo. SubChangeMode shows or
' hides the key, header and body groups, sets the function-key buttons and the mode label, and
' finally records the mode in m_Mode, which ChangeKosinBtnStateToCanUse later reads. ShowEditor
' and ChangeMenuEnabled share the current cell (m_curRow, m_curCol), which ChangeMenuEnabled reads
' before ShowEditor overwrites it. The recursive helpers walk Panel and GroupBox containers to set
' Enabled, Modified and AllowDrop on the custom input controls.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    '################################################################
    '#                                                              #
    '#  定数                                                        #
    '#                                                              #
    '################################################################

    '################################################################
    '#                                                              #
    '#  変数                                                        #
    '#                                                              #
    '################################################################

    '現在アクティブな行

    '採番用


    '################################################################
    '#                                                              #
    '#  プライベートプロシージャ                                    #
    '#                                                              #
    '################################################################
    Private Function SpdInitialize(ByRef PO_ErrMsg As String) As Integer

        ' The result stays at the undefined-error code until every step has run; any exception
        ' leaves it there, with the text in PO_ErrMsg.
        SpdInitialize = FUNCTION_UNDEF_ERR_CODE

        Try
            PO_ErrMsg = ""

            ' Keeps the sheet tab strip shown at all times, and Dock Fill lets the grid follow the
            ' size of its container.
            spd1.TabStripPolicy = TabStripPolicy.Always

            ' SpreadをFillにする　フォームを移動してもOK？
            spd1.Dock = DockStyle.Fill

            'スプレッドの初期設定-----------------------------------------------------------------
            SpdComm.SetFocusIndicator(spd1)
            SpdComm.ChangeInputmap(spd1)

            ' Row1 walks the field definitions and Col1 walks grid columns; fno is the column
            ' index taken by a field.
            Dim Row1     As Integer
            Dim Col1     As Integer
            ' blnDsp holds one flag per display column, set to True when at least one displayed
            ' field covers that column.
            Dim blnDsp() As Boolean
            Dim fno      As Integer

            ' Block selection is turned off on the control; the sheet below allows only one cell
            ' at a time to be selected.
            spd1.SelectionBlockOptions = SelectionBlockOptions.None

            With spd1_Main
                ' R1C1 references with single-cell selection in Normal mode keep the active cell
                ' as the only unit the editors work with.
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                '列ヘッダー、行ヘッダーの変更をfalseにすることで、ユーザーによる列幅の変更を不許可にしている。
                .Columns.Item(-1).Resizable = False
                '2009.12.29
                .RowHeader.Columns.Item(-1).Resizable = False
                '2009.12.29
                .Rows.Default.Height = 20
                '2009.12.29
                .Rows.Item(-1).Resizable = False
                '2009.12.29
                .ColumnHeader.Rows.Item(-1).Resizable = False
                ' Columns at index ColCnt_Dsp and beyond are hidden, so their cells can hold
                ' values that are never shown.
                .ColumnCount = m_SpdInfo.ColCnt_All

                ' For example, with ColCnt_Dsp = 30 and ColCnt_All = 40, columns 30 through 39 are
                ' hidden.
                .Columns.Item(m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1).Visible = False

                '可視項目列を取得する
                ReDim blnDsp(m_SpdInfo.ColCnt_Dsp - 1)
                For Col1 = 0 To blnDsp.Length - 1
                    blnDsp(Col1) = False
                Next

                ' Exactly 48 field definitions (Fld(0) to Fld(47)) are scanned, whatever the
                ' number of columns.
                For Row1 = 0 To 47
                    With m_SpdInfo.Fld(Row1)
                        If .IsDisp = True Then

                            ' A displayed field marks each column it spans; Retu = 3 with ColSpan
                            ' = 2 marks columns 3 and 4. An index at or past ColCnt_Dsp throws,
                            ' and the Catch reports it.
                            For fno = .Retu To .Retu + .ColSpan - 1
                                blnDsp(fno) = True
                            Next
                        End If
                    End With
                Next

                '見出し・データセットの列初期化
                For Col1 = 0 To blnDsp.Length - 1
                    ' Display-area columns covered by no displayed field are hidden, which leaves
                    ' only the used input columns on screen.
                    If blnDsp(Col1) = False Then
                        spd1_Main.Columns(Col1).Visible = False
                    End If
                Next

            End With
            'スプレッドの初期設定-----------------------------------------------------------------

            SpdInitialize = FUNCTION_NORMAL_CODE
        Catch ex As System.Exception
            ' Frame 0 is this method, so the message carries the exception text, then the class
            ' name and the method name.
            Dim mySt As New StackTrace()
            Dim myFrame As StackFrame = _
                mySt.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                     myFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                                     myFrame.GetMethod.Name
        End Try

    End Function
    '''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ''' <summary>
    ''' コンテキストメニュー（行単位）のEnabledをセット
    ''' </summary>
    '''-----------------------------------------------
    Private Function ChangeMenuEnabled(ByVal PI_Row As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Returns the normal code only after every menu item has been set; on an exception,
        ' PO_ErrMsg holds the reason.
        ChangeMenuEnabled = FUNCTION_UNDEF_ERR_CODE

        Try

            '初期化
            PO_ErrMsg = ""

            ''新しいメニュー選択行 - 旧メニュー選択行
            ''-> この行数を両エディタに加算した値をセットするために取得
            Dim OldRowPos As Integer = (m_curRow - (m_curRow Mod m_SpdInfo.DanSuu))
            ' Each record spans DanSuu grid rows, so both row indexes are rounded down to the
            ' first row of their record. With DanSuu = 2, m_curRow = 5 gives 4 and PI_Row = 8
            ' gives 8.
            Dim NewRowPos As Integer = (PI_Row - (PI_Row Mod m_SpdInfo.DanSuu))

            ' The record shift is applied to the old row so that the editor keeps the same line
            ' within the record. In the example, the shift is 4 and the editor moves from row 5 to
            ' row 9.
            Dim DiffRowPos As Integer = NewRowPos - OldRowPos

            'エディタを隠す
            HideEditor(True)

            'エディタを同じ相対行に表示する
            ShowEditor(m_curRow + DiffRowPos, m_curCol, True, False)

            ' sw_addOK is the last row on which record operations are allowed. It starts at the
            ' last row index of the sheet.
            Dim sw_addOK As Integer = spd1_Main.RowCount - 1

            ' When adding rows is permitted, the last DanSuu rows are excluded. RowCount 20 with
            ' DanSuu 2 gives 19 - 2 = 17.
            If m_GamenKyoka.RowAdd = True Then
                sw_addOK = sw_addOK - m_SpdInfo.DanSuu
            End If

            ''１行挿入===============================================
            If m_GamenKyoka.EditValue = True _
               AndAlso m_GamenKyoka.RowIns = True _
               AndAlso PI_Row <= sw_addOK Then
                ' Inserting needs edit and insert permission, and the clicked row must lie at or
                ' above sw_addOK.
                mnuRowIns.Enabled = True
            Else
                mnuRowIns.Enabled = False
            End If

            ''１行上に移動===========================================
            If m_GamenKyoka.EditValue = True _
               AndAlso m_GamenKyoka.RowMov = True _
               AndAlso m_SpdInfo.DanSuu - 1 < PI_Row _
               AndAlso PI_Row <= sw_addOK Then
                ' Moving up needs move permission and a row past the first record (PI_Row > DanSuu
                ' - 1), so the first record can never move up.
                mnuRowUp.Enabled = True
            Else
                mnuRowUp.Enabled = False
            End If

            ''１行下に移動===========================================
            If m_GamenKyoka.EditValue = True _
               AndAlso m_GamenKyoka.RowMov = True _
               AndAlso PI_Row >= 0 _
               AndAlso PI_Row <= sw_addOK - m_SpdInfo.DanSuu Then
                ' Moving down needs a whole record below the clicked one, so PI_Row must be at
                ' most sw_addOK - DanSuu. With 17 and DanSuu 2, rows 0 to 15 qualify.
                mnuRowDown.Enabled = True
            Else
                mnuRowDown.Enabled = False
            End If

            ''１行コピー============================================
            If m_GamenKyoka.EditValue = True _
               AndAlso m_GamenKyoka.RowMov = True _
               AndAlso PI_Row > 0 Then
                ' Copying is governed by the move permission and is refused on row 0 only.
                mnuRowCopy.Enabled = True
            Else
                mnuRowCopy.Enabled = False
            End If

            ChangeMenuEnabled = FUNCTION_NORMAL_CODE

        Catch ex As System.Exception
            Dim mySt As New StackTrace()
            Dim myFrame As StackFrame = _
                mySt.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                     myFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                                     myFrame.GetMethod.Name
        End Try
    End Function
    '<summary> モードにより初期設定を行う
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        ' A non-empty msg at the end is shown in Finally. It holds either the invalid-mode text or
        ' an exception.
        Dim msg As String = ""

        Try

            ' InitErr hides everything; the _1 modes show only the key area for choosing a slip;
            ' the _2 modes show the header and body for the chosen slip.
            Select Case PI_Mode

                ' After an initialization failure, all three groups are disabled and hidden, and
                ' F5 through F11 are put out of use.
                Case MyMode.InitErr
                    With grpKey
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    '新規入力
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    '修正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    '棚卸計上
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    'クリア
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'F12はデフォルトは押下可

                Case MyMode.Add_1       ' 新規入力
                    ' The key group and all the input controls in pnlKey are enabled so that a new
                    ' slip's key can be entered.
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlKey, Control), True)

                    ' With input numbering, the operator types the slip number. Otherwise the
                    ' field is read-only and titled as a provisional number.
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        lblDenNo_Title.Text = "伝票No"
                        With txtDenNo
                            .ReadOnly = False
                        End With

                    Else
                        lblDenNo_Title.Text = "仮伝票No"
                        With txtDenNo
                            .ReadOnly = True
                        End With
                    End If

                    ' The product code is typed only when no order number is given; a non-blank
                    ' order number locks it.
                    If Trim(txtJyuNo.Text) = "" Then
                        txtKanseihinCd.ReadOnly = False
                    Else
                        txtKanseihinCd.ReadOnly = True
                    End If
                    lblJyuNo_Title.Visible = True
                    txtJyuNo.Visible = True
                    txtJyuNo.Visible = True

                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With

                    ' A stored header height of 0 means none was recorded, so the current height
                    ' is kept.
                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If

                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    ' In the lines below, VB converts True to -1, so CInt(condition) * -1 passes 1
                    ' when the permission holds and 0 when it does not.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    '新規入力
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.InUse)
                    '修正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit = True Or m_Kengen.Syokai = True) * -1)
                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete = True) * -1)
                    '棚卸計上
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    'クリア
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'F12はデフォルトは押下可

                Case MyMode.Edit_1, MyMode.Delete_1  ' 修正
                    ' Edit and delete start the same way: the slip number is always editable and
                    ' titled as the real number.
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    SetChildCtrlEnabled(CType(pnlKey, Control), True)

                    lblDenNo_Title.Text = "伝票No"
                    txtDenNo.ReadOnly = False

                    lblJyuNo_Title.Visible = True
                    txtJyuNo.Visible = True
                    ' The order number is cleared and the product code is locked, because an
                    ' existing slip is chosen by its number.
                    txtJyuNo.Text = ""
                    txtKanseihinCd.ReadOnly = True

                    With grpHd
                        .Enabled = False
                        .Visible = False
                    End With
                    If m_grpHdHeight <> 0 Then
                        grpHd.Height = m_grpHdHeight
                    End If

                    With grpBd
                        .Enabled = False
                        .Visible = False
                    End With
                    '登録
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    ' New entry is offered only with add permission. The button of the current
                    ' mode (F8 for edit, F9 for delete) is marked in use, and the other follows
                    ' its permission.
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    '新規入力
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(m_Kengen.Add = True) * -1)
                    '修正・削除
                    If PI_Mode = MyMode.Edit_1 Then
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.InUse)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(m_Kengen.Delete = True) * -1)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(m_Kengen.Edit = True Or m_Kengen.Syokai = True) * -1)
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
                    End If
                    '棚卸計上
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    'クリア
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'F12はデフォルトは押下可

                Case MyMode.Add_2, MyMode.Edit_2, MyMode.Delete_2
                    With grpKey
                        .Enabled = True
                        .Visible = True
                    End With
                    ' All key controls are disabled first; the lines that follow re-enable only
                    ' txtDenNo (in Add_2 with input numbering) and txtKanseihinCd (read-only).
                    ' Reversing this order would undo those exceptions.
                    SetChildCtrlEnabled(CType(pnlKey, Control), False)

                    If PI_Mode = MyMode.Add_2 And _
                        m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        With txtDenNo
                            .Enabled = True
                            .ReadOnly = False
                        End With
                    End If
                    With txtKanseihinCd
                        .Enabled = True
                        .ReadOnly = True
                    End With
                    ' The order-number field is hidden once a slip is open.
                    lblJyuNo_Title.Visible = False
                    txtJyuNo.Visible = False
                    With grpHd
                        .Enabled = True
                        .Visible = True
                    End With
                    ' The header panel is always collapsed on entering a _2 mode.
                    ShrinkHeaderPanel("")
                    '常に縮小する。変数bluShrinkedHeaderPanelで、開閉管理。
                    '-> 納品or完成を優先することでオペレーション軽減を狙った為。

                    With grpBd
                        .Enabled = True
                        .Visible = True
                    End With

                    ' Without edit-value permission, the header inputs are disabled and the
                    ' product-state panel gets the locked look.
                    If m_GamenKyoka.EditValue = False Then
                        SetChildCtrlEnabled(CType(pnlHd, Control), False)
                        ChangeEnabled_Panel(pnlprdState, False)
                    End If

                    '登録
                    If PI_Mode = MyMode.Edit_2 Then
                        ' F5 starts out of use in Edit_2; ChangeKosinBtnStateToCanUse enables it
                        ' later. In Add_2 and Delete_2, it follows the database-update permission.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F5, CInt(m_GamenKyoka.DbKousin = True) * -1)
                    End If
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse)
                    '新規入力
                    SyoriBtnChg(SyoriBtnIdxCom.F7, CInt(PI_Mode = MyMode.Add_2))
                    '修正
                    SyoriBtnChg(SyoriBtnIdxCom.F8, CInt(PI_Mode = MyMode.Edit_2))
                    '削除
                    SyoriBtnChg(SyoriBtnIdxCom.F9, CInt(PI_Mode = MyMode.Delete_2))
                    '棚卸計上(サーバー処理にする)
                    If PI_Mode = MyMode.Edit_2 AndAlso m_Kengen.Add Then
                        ' F10 can be used only while editing an open slip with add permission.
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    End If
                    'クリア
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    'F12はデフォルトは押下可

                Case Else
                    ' An unknown mode does not stop the method: the label is cleared below, m_Mode
                    ' still takes the value, and Finally shows this message.
                    msg = "入力パラメータが不正です。" & vbCrLf & _
                          "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"

            End Select

            '即時入力チェックボックスの状態を設定
            SetSokudenCheck(PI_Mode)

            'モードに合わせた画面項目の変更
            With lblMode
                ' Both stages of the same operation share one caption and one background colour.
                Select Case PI_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        .Text = "新規伝票"
                        .BackColor = FK01.gcolorModeNew
                    Case MyMode.Edit_1, MyMode.Edit_2
                        .Text = "伝票修正"
                        .BackColor = FK01.gcolorModeEdt
                    Case MyMode.Delete_1, MyMode.Delete_2
                        .Text = "伝票削除"
                        .BackColor = FK01.gcolorModeDel
                    Case Else
                        .Text = ""
                        .BackColor = Color.Transparent
                End Select

            End With

            Select Case PI_Mode
                Case MyMode.Edit_2, MyMode.Delete_2
                    ' The last update time and input person come from m_PrdOld, which must already
                    ' hold the loaded slip before Edit_2 or Delete_2 is set.
                    lblDenpyoInfo.Text = "更新日時：" & m_PrdOld.CHG_YMD & vbCrLf & "入力担当者：" & m_PrdOld.INPMAN_RM
                Case Else
                    lblDenpyoInfo.Text = ""
            End Select

            ' m_Mode is set last, so an exception in any earlier step leaves the previous mode
            ' recorded.
            m_Mode = PI_Mode

        Catch ex As System.Exception
            Dim mySt As New StackTrace()
            Dim myFrame As StackFrame = _
                mySt.GetFrame(0)
            msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                     myFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                                     myFrame.GetMethod.Name
        Finally

            ' Finally shows the message once, whether it came from an invalid mode or from an
            ' exception.
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    '<summary> コントロール中のEnabled状態をTrue/False変更する
    Private Sub SetChildCtrlEnabled(ByRef PI_Container As Control, _
                           ByVal PI_ChildEnabled As Boolean)

        Dim i As Control

        ' Matching is on the exact runtime class name from TypeName, so a subclass of a listed
        ' control is not matched and any unlisted type keeps its state.
        For Each i In PI_Container.Controls()
            Select Case TypeName(i)
                Case "Ctl_GcColorText", "Ctl_GcColorNum", "Ctl_GcColorDate", "Ctl_GcColorCombo", _
                                                                        "Ctl_GcCdBox", "Ctl_ColorCheck", "Ctl_ColorRadio", "Button"
                    i.Enabled = PI_ChildEnabled
                Case "Panel", "GroupBox"
                    '２．９のため追加
                    If i.Name = pnlprdState.Name Then
                        ' The product-state panel is not walked into. The panel itself is switched
                        ' and recoloured, so its children keep their own Enabled values.
                        ChangeEnabled_Panel(CType(i, Panel), PI_ChildEnabled)
                    Else
                        ' Other panels and group boxes are walked recursively, so nested input
                        ' controls at any depth are reached.
                        If i.HasChildren Then
                            '２．９のため変更
                            SetChildCtrlEnabled(i, PI_ChildEnabled)
                            '２．９のため変更
                        End If
                    End If
            End Select
        Next i
    End Sub

    '２．９のため追加
    Private Sub ChangeEnabled_Panel(ByRef PI_Panel As Panel, ByVal PI_Enabled As Boolean)

        With PI_Panel
            ' Besides Enabled, the background is switched, so a disabled panel shows the locked
            ' colour and an enabled one shows its parent.
            If PI_Enabled Then
                .Enabled = True
                .BackColor = Color.Transparent
            Else
                .Enabled = False
                .BackColor = CtlDef.lockedBackColor
            End If
        End With

    End Sub
    '２．９のため追加

    '<summary> 発生しうる変更コントロールのModifuedフラグを初期化
    Private Sub InitChildCtrlModified(ByVal ParamArray PI_Container() As Control)

        Dim ctl As Control
        Dim i As Integer


        ' Each container passed in is walked, so one call can reset several areas at once.
        For i = 0 To PI_Container.Length - 1

            For Each ctl In PI_Container(i).Controls

                ' Only the custom input controls listed here have Modified cleared; any other
                ' control type is left unchanged.
                Select Case TypeName(ctl)

                    Case "Ctl_GcColorText"
                        CType(ctl, Ctl_GcColorText).Modified = False

                    Case "Ctl_GcColorNum"
                        CType(ctl, Ctl_GcColorNum).Modified = False

                    Case "Ctl_GcColorDate"
                        CType(ctl, Ctl_GcColorDate).Modified = False

                    Case "Ctl_GcColorCombo"
                        CType(ctl, Ctl_GcColorCombo).Modified = False

                    Case "Ctl_GcCdBox"
                        CType(ctl, Ctl_GcCdBox).Modified = False

                    Case "Panel", "GroupBox"
                        ' Nested containers are walked recursively. Unlike SetChildCtrlEnabled,
                        ' the product-state panel is walked into as well.
                        If ctl.HasChildren Then
                            InitChildCtrlModified(ctl)
                        End If
                End Select
            Next ctl
        Next i

    End Sub
    '<summary> エディットに表示する最大長を超えるデータを入れた場合の文字溢れの不具合解消の為、初期値にDropをAllowDrop = True にする。
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        Dim ctl As Control
        Dim i As Integer

        For i = 0 To PI_Container.Length - 1
            For Each ctl In PI_Container(i).Controls
                ' TypeOf also matches classes derived from Ctl_GcColorText, unlike the TypeName
                ' string checks in the other helpers.
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        '伝票修正時のALLOWDROP不具合解消応急処置
                        'ドロップダウンボタンが存在する場合のみ設定する
                        With CType(ctl, Ctl_GcColorText)
                            ' AllowDrop is turned on only when the control has a side button and
                            ' the first one is not set to NotShown; all other text controls are
                            ' left as they are.
                            If .SideButtons.Count > 0 Then
                                If .SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                    .DropDown.AllowDrop = True
                                End If
                            End If
                        End With

                    ' Nested containers are walked recursively so that drop-down text controls at
                    ' any depth are reached.
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        If ctl.HasChildren Then
                            InitChildCtrlAllowDrop(ctl)
                        End If
                End Select
            Next ctl
        Next i

    End Sub
    '<summary> 修正中に登録ボタンを使用可にする
    Private Sub ChangeKosinBtnStateToCanUse()

        ' F5 is enabled only during Edit_2, with database-update and edit permission, and only
        ' while it is still disabled. Once it is enabled, further calls do nothing.
        If m_Mode = MyMode.Edit_2 _
           AndAlso m_GamenKyoka.DbKousin = True _
           AndAlso btnF5.Enabled = False _
           AndAlso m_Kengen.Edit = True Then
            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse)
        End If

    End Sub
    '伝票新規入力、修正時にスプレッドが見えなくなる場合が有るので、スプレッドのみ表示
    '   以前にバグ対策のため ShowEditor(-1, -1) としていたようだが、ADD時等にスプレッドの行が見えなくなる場合がある不具合対応
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)

        'ローカル変数の定義-------------------------------------------------------------------------
        Dim msg As String = ""                                                                          '返り値

        ' Any exception is turned into a message that Finally shows; the caller gets no result.
        Try

            ''--------------------------------------------------------------------------------------
            'Mtx 開始
            ''--------------------------------------------------------------------------------------

            m_curCol = PI_Col
            ' The current cell is stored before anything else, so callers such as
            ' ChangeMenuEnabled must read m_curRow before calling this method.
            m_curRow = PI_Row
            ' The editor is reset before SetEditor runs, so an editor from the previous cell is
            ' never shown when no editor is chosen for the new one.
            m_curEditor = Nothing

            If PI_EditorFocus = True Then

                ' The description is refreshed only when the editor is to take focus.
                ShowSetumei("", PI_Row, PI_Col)

            End If

            ' A negative row or column skips cell activation, so ShowEditor(-1, -1) only resets
            ' the state.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then

                With spd1

                    ' The new cell is made active, and the grid scrolls it into view by the
                    ' nearest edge.
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                End With

            End If

            'エディタの基準設定
            SetEditor()

            '表示するエディタ指定がないので、表示しない
            If m_curEditor Is Nothing = True Then

                ' Exit Try jumps to Finally, where msg is still empty, so nothing is shown.
                Exit Try
            End If

            ' The editor's value is loaded from the cell before it is resized and shown over the
            ' cell.
            EditorUpdateFromCell()

            ResizeEditor()

            m_curEditor.Show()
            ' BringToFront keeps the editor above the grid; focus is taken only when
            ' PI_EditorFocus is True.
            m_curEditor.BringToFront()
            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If

            ''--------------------------------------------------------------------------------------
            'Mtx 終了
            ''--------------------------------------------------------------------------------------

        Catch ex As System.Exception
            Dim mySt As New StackTrace()
            Dim myFrame As StackFrame = _
                mySt.GetFrame(0)
            msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                     myFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                                     myFrame.GetMethod.Name
        Finally
            'メッセージ出力
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
