' Sets up and fills the in-place editors that float over the multi-row spreadsheet grid of a stock
' entry form. ShowEditor drives the flow: it records the target cell and activates it, then calls
' SetEditor to choose and configure one of a few shared editor controls by field number. It then
' calls EditorUpdateFromCell to copy the cell's value and sign rule into that editor, before
' sizing, showing and focusing it. m_curRow, m_curCol and m_curEditor carry the state between
' these steps, so SetEditor must run before EditorUpdateFromCell, which does nothing while
' m_curEditor is Nothing. Helper routines reset Modified flags and drag-drop permission on input
' controls inside nested panels and group boxes, and enable the F5 update button under mode and
' permission conditions.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    ' メンバー変数
    '---------------------------------------------------------------------------


    '-------------------------------------------------------------------
    ' 画面モード
    '-------------------------------------------------------------------

    '-------------------------------------------------------------------
    ' 権限
    '-------------------------------------------------------------------

    '-------------------------------------------------------------------
    ' このプログラムで許可された操作
    '-------------------------------------------------------------------

    '-------------------------------------------------------------------
    ' 伝区マスタ
    '-------------------------------------------------------------------
    '-------------------------------------------------------------------
    ' 品種マスタ
    '-------------------------------------------------------------------

#Region "選択情報"
    '----------------------------------------------------------------
    '　選択された品番情報
    '----------------------------------------------------------------
    '----------------------------------------------------------------
    '　選択された受注№情報
    '----------------------------------------------------------------
    '----------------------------------------------------------------
    '　選択されたLotNo情報
    '----------------------------------------------------------------
    '----------------------------------------------------------------
    '　選択された倉庫
    '----------------------------------------------------------------

#End Region

#Region "入力値チェック処理"

    ''' <summary>
    ''' 子コントロールに対して更新済フラグを初期化する
    ''' </summary>
    ''' <param name="PI_Container"></param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlModified(ParamArray PI_Container() As Control)

        ' The ParamArray lets one call reset several containers at once; with no arguments the
        ' loop body never runs.
        Dim i As Integer
        Dim j As Control

        '★★★ 都度修正が必要 ★★★
        '　新しいコントロールの種類を追加した場合には
        '　Modifiedプロパティを初期化するための処理を追加すること

        '入力ボックスの更新済み項目を初期化する
        For i = 0 To PI_Container.Length - 1
            For Each j In PI_Container(i).Controls

                ' TypeName returns the exact runtime class name, so a control derived from one of
                ' these classes does not match and keeps its Modified flag.
                Select Case TypeName(j)
                    Case "Ctl_GcColorText"
                        DirectCast(j, Ctl_GcColorText).Modified = False
                    Case "Ctl_GcColorNum"
                        DirectCast(j, Ctl_GcColorNum).Modified = False
                    Case "Ctl_GcColorDate"
                        DirectCast(j, Ctl_GcColorDate).Modified = False
                    Case "Ctl_GcColorCombo"
                        DirectCast(j, Ctl_GcColorCombo).Modified = False
                    Case "Ctl_GcCdBox"
                        DirectCast(j, Ctl_GcCdBox).Modified = False
                    Case "Panel", "GroupBox"
                        If j.HasChildren Then
                            ' Passing the panel or group box back in as a one-element ParamArray
                            ' reaches nested containers to any depth; other container kinds are
                            ' not entered.
                            Call InitChildCtrlModified(j)
                        End If
                End Select
            Next
        Next

    End Sub
    ''' <summary>
    ''' 子コントロールにドラッグドロップの許可設定がされているか初期化する
    ''' </summary>
    ''' <param name="PI_Container"></param>
    ''' <remarks></remarks>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        ' Walks the given containers in the same way as InitChildCtrlModified, descending only
        ' into Panel and GroupBox children.
        Dim i As Integer
        Dim j As Control

        '入力ボックスのドラッグドロップが許可されているか初期化する
        For i = 0 To PI_Container.Length - 1
            For Each j In PI_Container(i).Controls

                ' Select Case True with TypeOf also matches classes derived from Ctl_GcColorText,
                ' unlike the TypeName test in InitChildCtrlModified.
                Select Case True
                    Case TypeOf j Is Ctl_GcColorText
                        '開放ボタンが有効 且つ 表示がされている場合にドラッグドロップの許可設定を行う（未確定・赤）
                        If DirectCast(j, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                           DirectCast(j, Ctl_GcColorText).SideButtons.Item(0).Visible <> ButtonVisibility.NotShown Then
                            ' AllowDrop is only ever set to True here; a control whose first side
                            ' button is hidden keeps whatever AllowDrop value it already had.
                            CType(j, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If
                    Case TypeOf j Is Panel, TypeOf j Is GroupBox
                        If j.HasChildren Then
                            ' Recursion lets text boxes inside nested panels or group boxes get
                            ' the same drop setting.
                            Call InitChildCtrlAllowDrop(j)
                        End If
                End Select
            Next
        Next

    End Sub
#End Region

#Region "更新ボタン「使用可」制御"
    ''' <summary>
    ''' 「更新ボタン」を「使用不可」から「使用可」へ制御を変化させる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeKosinBtnStateToCanUse()

        '表示中は更新ボタンを明るくする
        If m_Mode = StockEntryForm.MyMode.Edit_2 AndAlso _
           m_GamenKyoka.DbKousin AndAlso _
           Not Me.btnF5.Enabled AndAlso _
           m_Kengen.Edit Then
            ' All four conditions must hold: Edit_2 mode, m_GamenKyoka.DbKousin, m_Kengen.Edit,
            ' and F5 not yet enabled, so calls after the button is already usable change nothing.
            Call Me.SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.CanUse)
        End If

    End Sub
#End Region
#Region "エディタの使用"

    ''' <summary>
    ''' エディタの表示と配置
    ''' </summary>
    ''' <param name="PI_Row">対象のセルの行インデックス</param>
    ''' <param name="PI_Col">対象のセルの列インデックス</param>
    ''' <remarks>エディタの表示と配置</remarks>
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, _
                           Optional ByVal PI_EditorFocus As Boolean = True, _
                           Optional ByVal PI_AutoSansyo As Boolean = False)

        ' msg also acts as the error flag: it stays empty on success, and the Finally block shows
        ' a box only when the Catch has filled it.
        Dim msg As String
        msg = ""
        Try
            ' Row and column go into shared fields first because SetEditor and
            ' EditorUpdateFromCell read them rather than taking parameters.
            m_curCol = PI_Col

            m_curRow = PI_Row
            'エディタ設定
            m_curEditor = Nothing
            ' When the editor will not take focus, the ShowSetumei call is skipped.
            If PI_EditorFocus Then
                Call ShowSetumei("", PI_Row, PI_Col)
            End If

            '**** エディタ設定
            If m_curRow >= 0 Then
                If m_curCol >= 0 Then
                    With ItemSpread

                        ' A negative row or column skips activation; SetEditor then leaves no
                        ' editor, and the method exits below.
                        .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                        .ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                    End With

                End If
            End If
            ' m_curEditor was set to Nothing just above, so an editor left over from a previous
            ' cell cannot be shown if SetEditor leaves it unset.
            Call SetEditor()

            ' A non-editable cell, a field number with no editor, or a negative position all end
            ' here with nothing shown.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            '**** エディタにセル位置の情報を反映
            Call EditorUpdateFromCell()

            'エディタの表示位置とサイズ変更
            Call ResizeEditor()

            'エディタ表示
            m_curEditor.Show()
            ' BringToFront places the editor above the grid so it overlays the active cell.
            m_curEditor.BringToFront()

            If PI_EditorFocus = True Then
                m_curEditor.Focus()
            End If

        Catch ex As Exception
            ' A StackTrace built inside the Catch has the current method as frame 0, so the
            ' message names ShowEditor and its class, not any method deeper in the call chain.
            Dim st As New StackTrace(0)    ' 0は現在の箇所、1は呼び出し元...
            msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                ' The screen name constant C_GAMEN_NAME is the caption of the error box.
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 指定されたセルに適したエディタを決定
    ''' </summary>
    ''' <remarks>指定されたセルに適したエディタを決定</remarks>
    Private Sub SetEditor()
        ' sFldIdx is the logical field number of the cell and sFldDan its sub-row within the
        ' record; both come back from SpdComm2.GetSpdFldIdx.
        Dim sFldIdx As Integer
        Dim sFldDan As Integer
        Dim sMaxDan As Integer
        Dim CellEditable As Boolean
        Dim sDenkuCd As String

        Dim msg As String
        msg = ""

        Try
            ' Each guard sets m_curEditor to Nothing before leaving, so ShowEditor sees that there
            ' is no editor and stops.
            If m_curRow < 0 Then
                m_curEditor = Nothing
                Exit Sub
            End If

            If m_curCol < 0 Then
                m_curEditor = Nothing
                Exit Sub
            End If


            ' Cells the grid reports as not editable get no editor at all.
            If SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol) = False Then
                m_curEditor = Nothing
                Exit Sub
            End If

            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, sFldIdx, sFldDan)
            CellEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)


            ' sMaxDan is the first grid row of the record block holding the current row: with
            ' DanSuu 3 and m_curRow 7, 7 Mod 3 = 1, giving 6. Adding a field's Dan offset to it
            ' reaches that field in the same record.
            sMaxDan = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            sDenkuCd = ""
            ' Field 31 of the same record supplies sDenkuCd, which case 5 uses to decide whether
            ' its side button appears.
            sDenkuCd = SpdComm.GetCellValue_String(spd1_Main, sMaxDan + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)

            ' txtEditorStr_Cd, txtEditorStr_Nm and txtEditorNum are each shared by many fields, so
            ' any property a case does not set keeps the value from the last field that used the
            ' control, for example SideButtons(0).Enabled or AutoCompleteMode.
            Select Case sFldIdx


                Case 1
                    If CellEditable = True Then
                        m_curEditor = cboEditor_Denku
                    End If

                Case 4
                    '伝票№
                    With txtEditorStr_Cd
                        .MaxLength = 20                         'MAX文字数設定
                        .AllowSpace = AllowSpace.None
                        .Format = FK01.gusrEditerCharSet_MstCd.Format
                        .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode                '文字種の制限
                        .ContentAlignment = ContentAlignment.MiddleLeft '文字の配置設定

                        If CellEditable = True Then
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways              '入力支援ボタン表示
                            .ReadOnly = False
                        Else
                            .SideButtons(0).Visible = ButtonVisibility.NotShown             '入力支援ボタン非表示
                            .ReadOnly = True                                                '入力不可に設定
                        End If

                        '入力支援機能について（入力値候補の抽出及び候補リストのセット)
                        If .AutoCompleteCustomSource.Count <> 0 Then
                            .AutoCompleteMode = AutoCompleteMode.Suggest
                            .AutoCompleteSource = AutoCompleteSource.CustomSource
                        End If

                    End With
                    '
                    m_curEditor = txtEditorStr_Cd
                Case 5
                    If CellEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            ' Only for sDenkuCd "790" does the field 5 name editor show its side
                            ' button; every other code hides it.
                            If sDenkuCd = "790" Then
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            End If
                            .ReadOnly = False

                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case 6
                    If CellEditable = True Then
                        With txtEditorStr_Nm
                            ' Same shared name editor as case 5, but limited to 20 characters and
                            ' never with a side button.
                            .MaxLength = 20
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 12
                    Dim sLotFl As FKDef.genmLotFl
                    ' The lot flag comes from field 48 of the same record, read as an integer and
                    ' cast to FKDef.genmLotFl.
                    sLotFl = CType(SpdComm.GetCellValue_Integer(spd1_Main, sMaxDan + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu), FKDef.genmLotFl)
                    ' Field 12 also needs IsYuko and IsDisp set in m_SpdInfo; otherwise no editor
                    ' is assigned and m_curEditor stays as ShowEditor left it, Nothing.
                    If CellEditable = True AndAlso m_SpdInfo.Fld(12).IsYuko AndAlso m_SpdInfo.Fld(12).IsDisp Then
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = AllowSpace.None
                            .Format = ""
                            .ImeMode = ImeMode.Disable
                            If sLotFl = FKDef.genmLotFl.LOT AndAlso Not CellEditable Then
                                .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            Else
                                .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            End If
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 2
                    If CellEditable = True AndAlso m_SpdInfo.Fld(2).IsYuko AndAlso m_SpdInfo.Fld(2).IsDisp Then
                        With txtEditorStr_Cd
                            .MaxLength = 12   'MAX文字数設定
                            .ContentAlignment = ContentAlignment.MiddleLeft '文字の配置設定
                            .AllowSpace = AllowSpace.None
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = ImeMode.Disable                '文字種の制限
                            ' Code field 2 takes 12 characters without IME and always shows its
                            ' side button; AutoCompleteMode is set to None so candidates loaded on
                            ' this shared control for field 4 do not pop up here.
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                            '入力支援機能について（入力値候補の抽出及び候補リストのセット)
                            .AutoCompleteMode = AutoCompleteMode.None
                        End With
                        '
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case 16
                    '入力可能なCombobox
                    If CellEditable = True Then
                        ' This combo accepts typed text as well as list choices, so it gets
                        ' hiragana IME.
                        cboEditor_Tani.ImeMode = ImeMode.Hiragana            '文字種の制限
                        m_curEditor = cboEditor_Tani
                    End If
                Case 15
                    If CellEditable = True Then
                        With txtEditorNum
                            ' Quantity-type fields allow 7 integer digits, up to ±9,999,999. The
                            ' decimal places come from the shared FK01 settings.
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False

                        End With
                        m_curEditor = txtEditorNum

                    End If
                Case 17
                    If CellEditable = True Then
                        With txtEditorNum
                            ' Same ±9,999,999 range and 7 integer digits as field 15, with
                            ' decimals from FK01.gKetaJUR_SYOSU_DISP and comma grouping on
                            ' display.
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False

                        End With
                        m_curEditor = txtEditorNum

                    End If
                Case 18
                    If CellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D
                            ' Field 18 follows the same pattern, with its decimal places from
                            ' FK01.gKetaNAGASA_SYOSU_DISP.
                            .SetInputFields(7, FK01.gKetaNAGASA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaNAGASA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False

                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 14
                    If CellEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 1                          'MAX文字数設定
                            ' A one-character code is centered in the cell.
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"                           '入力値態様チェック（"A"の場合、"英数字"）
                            .AllowSpace = AllowSpace.None             '入力値態様チェック（AllowSpace -> None の場合、"スペース不可"）
                            .ImeMode = ImeMode.Disable                '入力不可
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case 20      '単価
                    If CellEditable = True Then
                        With txtEditorNum
                            ' Unit price allows 9 integer digits, so its bounds are ±999,999,999,
                            ' with decimals from FK01.gKetaTANKA_SYOSU_DISP.
                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False

                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 21   '金額
                    If CellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999D
                            ' The amount takes 10 integer digits and no decimals; the upper bound
                            ' is 9,999,999,999, while the lower bound is -999,999,999, one digit
                            ' shorter.
                            .orgMaxValue = 9999999999D
                            .SetInputFields(10, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum

                    End If
                Case 22
                    If CellEditable = True Then
                        With txtEditorStr_Nm
                            ' Field 22 matches field 5's 40-character hiragana text but never
                            ' shows a side button.
                            .MaxLength = 40
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = ImeMode.Hiragana
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 23
                    If CellEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            ' Field 23 leaves the IME mode uncontrolled, unlike the other name
                            ' fields, which force hiragana.
                            .ImeMode = ImeMode.NoControl
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm

                    End If
                Case 24
                    If CellEditable = True Then
                        With txtEditorStr_Cd
                            .MaxLength = 9                                  'MAX文字数設定
                            .ContentAlignment = ContentAlignment.MiddleRight '文字の配置設定
                            .AllowSpace = AllowSpace.None
                            .Format = FK01.gusrEditerCharSet_DenNo.Format
                            .ImeMode = ImeMode.Disable                '文字種の制限
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways              '入力支援ボタン表示
                            ' Field 24 is read-only, so typing is blocked, yet its side button
                            ' stays shown and enabled.
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True
                        End With
                        '
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case 27
                    If CellEditable = True Then
                        ' The field 27 combo gets its selection in EditorUpdateFromCell from field
                        ' 32 of the record.
                        m_curEditor = cboEditor_Hinsyu
                    End If
                Case 7, 8, 9, 10

                    If CellEditable = True Then
                        With txtEditorNum
                            ' Fields 7 to 10 share one non-negative range: 6 integer and 2 decimal
                            ' digits, from 0 to 999,999.99.
                            .orgMinValue = 0D
                            .orgMaxValue = 999999.99D
                            .SetInputFields(6, 2, "")
                            .SetDisplayFields(2, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False


                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 11
                    If CellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = 0D
                            ' Field 11 keeps 6 integer digits but takes 6 decimals, up to
                            ' 999,999.999999.
                            .orgMaxValue = 999999.999999D
                            .SetInputFields(6, 6, "")
                            .SetDisplayFields(6, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown  '入力支援ボタン非表示
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum

                    End If
                Case Else
                    ' Any other field number gets no editor, and ShowEditor exits without showing
                    ' one.
                    m_curEditor = Nothing

            End Select

            '入力支援部品を動的に生成するのでドラッグ開始を設定する
            If m_curEditor Is txtEditorStr_Cd OrElse m_curEditor Is txtEditorStr_Nm Then
                '表示されている項目のみドラッグドロップの許可設定を行う（未確定・オレンジ色）
                If CType(m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                   CType(m_curEditor, Ctl_GcColorText).SideButtons.Item(0).Visible <> ButtonVisibility.NotShown Then
                    ' Only the shared text editors with a visible first side button accept drops,
                    ' matching InitChildCtrlAllowDrop; AllowDrop is never reset to False here, so
                    ' it stays on for later fields that use the same control.
                    CType(m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                End If
            End If

            ' Tag carries sFldIdx, so the editor itself records which field it was configured for.
            If m_curEditor IsNot Nothing Then
                'TAG に項目№を設定しておく
                m_curEditor.Tag = sFldIdx
            End If

        Catch ex As Exception
            ' Frame 0 of a trace taken in this Catch is SetEditor itself, so the message names
            ' this method.
            Dim st As New StackTrace(0)    ' 0は現在の箇所、1は呼び出し元...
            msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' セルの状態をエディタに渡す
    ''' </summary>
    ''' <remarks>セルの状態をエディタに渡す</remarks>
    Private Sub EditorUpdateFromCell()

        Dim sFldIdx As Integer     '項目№
        Dim sFldDan As Integer      '段

        ' sIdx holds the combo position chosen for fields 1 and 27.
        Dim sIdx As Integer = 0

        Dim sDenkuIdx As Integer                   '伝区
        Dim sHinsyu As String                      '品種

        Dim sDenkuCd As String

        Dim Kng As Decimal


        Dim sFugou As ValueSignControl
        ' sFugou starts as Both, so any field or code not covered below lets the numeric editor
        ' take either sign.
        sFugou = ValueSignControl.Both

        Dim msg As String
        msg = ""
        Try

            ' With no editor chosen by SetEditor there is nothing to fill, and the selection
            ' holders below are not reset either.
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, sFldIdx, sFldDan)

            ' The record's code is read at sFldDan plus field 31's Dan offset; its position in
            ' m_Denku drives the sign rules below.
            sDenkuCd = SpdComm.GetCellValue_String(spd1_Main, sFldDan + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
            sDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, sDenkuCd)

            ' Branching on TypeName picks the load path for each editor class; an unlisted class
            ' is left untouched, but the selection holders are still reset.
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    DirectCast(m_curEditor, Ctl_GcColorText).Text =
                           SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    ' Modified is cleared after loading so the copied cell value does not count as
                    ' a user edit.
                    DirectCast(m_curEditor, Ctl_GcColorText).Modified = False

                Case "Ctl_GcColorNum"
                    Kng = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    Select Case sFldIdx

                        Case 7, 8, 9, 10, 11

                            ' For fields 7 to 11, a zero or positive value limits the editor to
                            ' positive entries; a negative stored value leaves the default Both.
                            If Kng >= 0 Then
                                sFugou = ValueSignControl.Positive
                            End If
                        Case 15, 17, 18

                            ' For code "713" these fields keep Both. Otherwise Negative applies
                            ' only when SUR_FUGO is -1 and the value is zero or below; for
                            ' example, SUR_FUGO -1 with Kng 5 gives Both.
                            If sDenkuCd <> "713" Then
                                If m_Denku(sDenkuIdx).SUR_FUGO = -1 AndAlso Kng <= 0 Then
                                    sFugou = ValueSignControl.Negative
                                Else
                                    sFugou = ValueSignControl.Both
                                End If
                            End If

                        Case 20
                            ' Unit price applies TANKA_FUGO in the same way, with no exception for
                            ' code "713".
                            If m_Denku(sDenkuIdx).TANKA_FUGO = -1 AndAlso Kng <= 0 Then
                                sFugou = ValueSignControl.Negative
                            Else
                                sFugou = ValueSignControl.Both
                            End If
                        Case 21
                            If sDenkuCd <> "713" Then
                                ' The amount's sign is the quantity sign times the unit-price
                                ' sign: SUR_FUGO -1 and TANKA_FUGO 1 give -1, and if either is 0
                                ' the product is 0, so KNG_FUGO is used instead.
                                Dim kngFugo As Integer = m_Denku(sDenkuIdx).SUR_FUGO _
                                                    * m_Denku(sDenkuIdx).TANKA_FUGO
                                If kngFugo = 0 Then kngFugo = m_Denku(sDenkuIdx).KNG_FUGO

                                If kngFugo = -1 AndAlso Kng <= 0 Then
                                    sFugou = ValueSignControl.Negative
                                Else
                                    sFugou = ValueSignControl.Both
                                End If
                            End If
                    End Select

                    ' The sign rule is set before the value is written, and Modified is cleared
                    ' last, so the editor starts out unmodified.
                    DirectCast(m_curEditor, Ctl_GcColorNum).ValueSign = sFugou
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = Kng
                    DirectCast(m_curEditor, Ctl_GcColorNum).Modified = False

                Case "Ctl_GcColorDate"
                    ' The date cell is loaded through the editor's Text rather than a typed value.
                    DirectCast(m_curEditor, Ctl_GcColorDate).Text = _
                         SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorDate).Modified = False


                Case "Ctl_GcColorCombo"


                    Select Case sFldIdx

                        Case 1
                            sIdx = sDenkuIdx
                            ' The combo is selected by the code's index in m_Denku, so its items
                            ' must be in the same order as m_Denku.
                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = sIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 16
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Text = _
                                 SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False


                        Case 27
                            sHinsyu = SpdComm.GetCellValue_String(spd1_Main, _
                                                  sFldDan + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu)
                            ' Field 27's selection comes from field 32 of the same record, looked
                            ' up by its position in m_Hinsyu.
                            sIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, sHinsyu)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = sIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False


                    End Select

            End Select

            '初期化
            With m_MeisaiInput_Hin
                ' Every time an editor is loaded, all four selection holders are reset, so a
                ' choice made for a previous cell does not carry over.
                .Initialize()
            End With

            With m_MeisaiInput_JLineNo
                .Initialize()
            End With

            With m_MeisaiInput_LotNo
                .Initialize()
            End With

            With m_MeisaiInput_Souko
                .Initialize()
            End With

        Catch ex As Exception
            ' Frame 0 here is EditorUpdateFromCell, so the error box names this method.
            Dim st As New StackTrace(0)    ' 0は現在の箇所、1は呼び出し元...
            msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf &
                        st.GetFrame(0).GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
