' Chooses, configures and shows the floating editor control placed over a cell of the spread grid.
' ShowEditor stores the target position in m_curRow and m_curCol, makes that cell active and
' scrolls to it, then calls SetEditor. SetEditor reads those two fields, so they must be set
' first. It maps the cell to a field id, checks whether the cell is editable, and sets up one of a
' few shared text or combo controls as m_curEditor, storing the field id in its Tag. ShowEditor
' then loads the cell value into that control, sizes it, shows it, optionally focuses it, and for
' the unit-price field can open the lookup by itself. Each method catches its own exceptions and
' shows them in a message box, so none reach the caller.
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "クラス内変数宣言"
#End Region

#Region "Sub/Function"
    '-----------------------------------------------------------
    ' 機能      : スプレッド内で変更対象となるｴﾃﾞｨﾀｰを表示する。
    ' 返り値    : なし
    ' 機能説明  : なし
    ' 備考      : なし
    '-----------------------------------------------------------
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer, Optional ByVal PI_EditorFocus As Boolean = True, Optional ByVal PI_AutoSansyo As Boolean = False)
        ' An empty string means no error; the Finally block tests it to decide whether to show a
        ' message.
        Dim wwErrinfo As String = ""
        Try
            ' The position is stored before anything else, because SetEditor reads m_curRow and
            ' m_curCol rather than taking parameters.
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' The editor is cleared here and again in SetEditor, so a failure or early exit never
            ' leaves the previous cell's control as the current editor.
            m_curEditor = Nothing
            If PI_EditorFocus = True Then
                ' The explanation call is made only when the editor will take focus; a caller
                ' passing False skips it.
                ShowSetumei("", PI_Row, PI_Col)
            End If

            ' A negative row or column skips activating the cell. SetEditor then returns at once
            ' with no editor, so the method ends at the Nothing check below.
            If m_curRow >= 0 AndAlso m_curCol >= 0 Then
                With spd1
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    ' Nearest scrolls only as far as needed to bring the active cell into view on
                    ' both axes.
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
            End If

            ' The editor is chosen after the active cell is set, so the grid moves to the cell
            ' even when it has no editor.
            SetEditor()

            ' A cell that is read-only, or whose field has no editor, ends here with m_curEditor
            ' still Nothing. The active cell has already moved.
            If m_curEditor Is Nothing Then Exit Sub
            ' The cell value is copied into the control before it is sized and shown, so the
            ' control opens holding the cell's current value.
            EditorUpdateFromCell()

            ResizeEditor()
            m_curEditor.Show()
            m_curEditor.BringToFront()
            ' Focus is requested only on request; the auto-lookup check below also needs the
            ' control to report Focused.
            If PI_EditorFocus = True Then m_curEditor.Focus()

            '単価の参照ボタンを押されると、自動で呼び出す
            If gkinoURI_AUTO_TANKABOX AndAlso IsNumeric(m_curEditor.Tag) Then
                ' Tag holds the field id boxed as an Integer by SetEditor, and IsNumeric guards
                ' the cast. The Tag may also be left over from an earlier use of the same shared
                ' control.
                Select Case CType(m_curEditor.Tag, fldId)
                    Case fldId.TANKA
                        ' The lookup runs only when three things hold: the global setting is on,
                        ' the control actually has focus, and the caller passed PI_AutoSansyo as
                        ' True. A call with PI_EditorFocus False normally fails the Focused test.
                        If m_curEditor.Focused Then
                            If PI_AutoSansyo Then
                                Dim wwEvent As New KeyEventArgs(Keys.F4)
                                ' Pressing F4 is simulated by calling the numeric editor's KeyDown
                                ' handler directly with a built KeyEventArgs, so the same path as
                                ' a real F4 press in txtEditorNum runs.
                                Call txtEditorNum_KeyDown(txtEditorNum, wwEvent)
                            End If
                        End If
                End Select
            End If

        Catch ex As Exception
            ' A new StackTrace built inside the Catch has frame 0 equal to this method, so the
            ' message names ShowEditor, not the method deeper down that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '取得したｽﾀｯｸﾌﾚｰﾑからそのﾌﾚｰﾑを実行されてるメソッドを取得する
            wwErrinfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The message box is the only report of a failure; after it the method returns
            ' normally.
            If wwErrinfo <> "" Then MessageBox.Show(wwErrinfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    '-----------------------------------------------------------
    ' 機能      : スプレッド内で変更対象となるｴﾃﾞｨﾀｰを決定する。
    ' 返り値    : なし
    ' 機能説明  : なし
    ' 備考      : なし
    '-----------------------------------------------------------
    Private Sub SetEditor()
        ' Same error-message convention as ShowEditor: an empty string means success.
        Dim wwErrinfo As String = ""

        Dim wwColNo As Integer = 0
        Dim wwRowNo As Integer = 0
        Dim wwCellEditable As Boolean = False
        ' wwDenpyouSyubetu and wwEigyouTan are read from other cells of the same record. They
        ' change how some editors are set up, not whether a cell is editable.
        Dim wwDenpyouSyubetu As String
        Dim wwEigyouTan As Integer

        Try
            m_curEditor = Nothing
            ' Without a valid position no editor is chosen, and the caller sees Nothing.
            If m_curRow < 0 OrElse m_curCol < 0 Then Exit Sub

            ' GetSpdFldIdx returns two values through ByRef arguments. wwColNo is the field id of
            ' the clicked cell and is tested by the Select Case below. wwRowNo is a base row:
            ' adding a field's Dan to it gives that field's sheet row in the same record, and the
            ' field's Retu gives the column.
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, wwColNo, wwRowNo)
            ' Editability is read from the grid cell itself. Every branch below except LOT_NO's
            ' flag read does nothing when this is False.
            wwCellEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)
            wwDenpyouSyubetu = ""
            ' For example, with wwRowNo = 4 and a DENKU_CD Dan of 1, the value is read from sheet
            ' row 5 in the DENKU_CD column. It is used only by the HIN_NM1 branch, where "590"
            ' shows the side button.
            wwDenpyouSyubetu = SpdComm.GetCellValue_String(spd1_Main, wwRowNo + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            ' A nonzero value restricts the DENKU_RM combo to four tags, as shown in that branch.
            wwEigyouTan = SpdComm.GetCellValue_Integer(spd1_Main, wwRowNo + m_SpdInfo.Fld(fldId.BUSYO_TANTOU_CD).Dan, m_SpdInfo.Fld(fldId.BUSYO_TANTOU_CD).Retu)

            '伝票番号を入力するエリアの場合、テキストボックスを表示する。
            Select Case wwColNo
                Case fldId.JYU_NO
                    If wwCellEditable = True Then
                        'テキストボックスの表示設定
                        With txtEditorStr_Cd
                            ' The shared txtEditorStr_Cd control is reconfigured on every use.
                            ' This branch does not set AutoCompleteMode, so that property keeps
                            ' whatever the last branch that used this control left behind.
                            .MaxLength = 9
                            .ContentAlignment = ContentAlignment.MiddleRight
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_DenNo.Format
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                            m_curEditor = txtEditorStr_Cd
                        End With
                    End If

                Case fldId.DENKU_RM ''伝区を表示する
                    If wwCellEditable = True Then
                        ' The list is prepared first according to m_Target.GENKAKE_FL, and the
                        ' hiding below is applied on top of it.
                        ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

                        '品番を使用する伝票であれば、それに応じた掛け率を選択する
                        If wwEigyouTan <> 0 Then
                            ' The loop only hides items; it never sets Visible back to True. Items
                            ' whose Tag is "510", "520", "511" or "521" are left as they are, and
                            ' every other item is hidden.
                            For Each wwItem As GrapeCity.Win.Editors.ListItem In cboEditor_Denku.Items
                                Select Case CStr(wwItem.Tag)
                                    Case "510", "520", "511", "521"

                                    Case Else
                                        wwItem.Visible = False
                                End Select
                            Next
                        End If
                        m_curEditor = cboEditor_Denku
                    End If

                Case fldId.HIN_CD  '品番を表示する
                    If wwCellEditable = True Then
                        With txtEditorStr_Cd
                            ' Autocomplete is switched on only when the custom source has entries.
                            ' With an empty source the mode is left unchanged.
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            If .AutoCompleteCustomSource.Count <> 0 Then
                                .AutoCompleteMode = Windows.Forms.AutoCompleteMode.Suggest
                                .AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource
                            End If
                        End With

                        m_curEditor = txtEditorStr_Cd
                    End If

                Case fldId.HIN_NM1  '品名を表示する
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            ' The side button appears only when the record's DENKU_CD cell holds
                            ' "590". Otherwise it is hidden, and the Str_Cd/Str_Nm check at the
                            ' end then leaves the drop-down unchanged.
                            If wwDenpyouSyubetu = "590" Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            End If
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.BIKOU  '作業備考NO
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            ' BIKOU uses the same control and settings as HIN_NM1, except a
                            ' 20-character limit and no side button.
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.LOT_NO  '製造ﾛｯﾄNO
                    ' The flag is read whether or not the cell is editable; the value comes from
                    ' the Hin_LOT_FL cell of the same record.
                    Dim wwLotFlg As genmLotFl = SpdComm.GetCellValue_Integer(spd1_Main, wwRowNo + m_SpdInfo.Fld(fldId.Hin_LOT_FL).Dan, m_SpdInfo.Fld(fldId.Hin_LOT_FL).Retu)

                    ' Besides cell editability, both the IsYuko and IsDisp flags of the LOT_NO
                    ' field info must be True, so a LOT_NO column configured off never gets an
                    ' editor.
                    If wwCellEditable = True AndAlso m_SpdInfo.Fld(fldId.LOT_NO).IsYuko AndAlso m_SpdInfo.Fld(fldId.LOT_NO).IsDisp Then
                        With txtEditorStr_Nm
                            .MaxLength = 4
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = ""
                            .ImeMode = Windows.Forms.ImeMode.Disable

                            If wwLotFlg = genmLotFl.LOT AndAlso wwCellEditable = False Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            End If

                            .ReadOnly = False
                            ' This branch is the only one for txtEditorStr_Nm that enables the
                            ' side button. The other branches set only its visibility.
                            .SideButtons(0).Enabled = True
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.SIRSK_RM  '商流CD
                    ' Same three-part condition as LOT_NO, applied to the SIRSK_RM field info.
                    If wwCellEditable = True AndAlso m_SpdInfo.Fld(fldId.SIRSK_RM).IsYuko AndAlso m_SpdInfo.Fld(fldId.SIRSK_RM).IsDisp Then
                        With txtEditorStr_Cd
                            .MaxLength = 12
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                            .SideButtons(0).Enabled = True
                            ' Autocomplete is turned off explicitly, because the same control may
                            ' have had it switched on by the HIN_CD branch.
                            .AutoCompleteMode = Windows.Forms.AutoCompleteMode.None
                        End With
                        m_curEditor = txtEditorStr_Cd
                    End If

                Case fldId.INSU '数量を表示する
                    If wwCellEditable = True Then
                        With txtEditorNum
                            ' The numeric editor is shared by every number field, so each branch
                            ' resets its bounds and digit layout before use.
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D

                            ' The first argument, 7, matches the seven integer digits of the
                            ' ±9999999 bounds. The decimal places come from a global setting and
                            ' are used for both input and display.
                            Call txtEditorNum.SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            Call txtEditorNum.SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.SUR_TANI_NM  '単位CD
                    If wwCellEditable = True Then
                        ' Combo editors are returned as they are; their items are not set up here.
                        m_curEditor = cboEditor_Tani
                    End If

                Case fldId.JUR '重量
                    If wwCellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D

                            ' Same layout as quantity, but the decimal places come from the weight
                            ' setting.
                            Call txtEditorNum.SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
                            Call txtEditorNum.SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case fldId.URI_NAGASA '長さﾞ
                    If wwCellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -9999999D
                            .orgMaxValue = 9999999D

                            ' Same layout again, with the decimal places taken from the length
                            ' setting.
                            Call txtEditorNum.SetInputFields(7, gKetaNAGASA_SYOSU_DISP, "")
                            Call txtEditorNum.SetDisplayFields(gKetaNAGASA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.G_TANKA_KBN '仮本区分
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            ' Exactly one character, centred, with IME off. TANKA_KBN below uses
                            ' identical settings.
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.TANKA  '単価
                    If wwCellEditable = True Then
                        With txtEditorNum
                            ' Unit price allows nine integer digits, so the bounds are ±999999999.
                            ' Its side button stays hidden, because the lookup is opened through
                            ' the F4 path in ShowEditor.
                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D

                            Call txtEditorNum.SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            Call txtEditorNum.SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.KIN
                    If wwCellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999D
                            .orgMaxValue = 9999999999D

                            ' Ten integer digits and zero decimal places, so only whole amounts
                            ' can be entered and displayed.
                            Call txtEditorNum.SetInputFields(10, 0, "")
                            Call txtEditorNum.SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case fldId.TANKA_KBN
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "A"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.GENTANKA    '原価単価
                    If wwCellEditable = True Then
                        With txtEditorNum
                            ' Same digit layout as TANKA, but this field shows its side button.
                            .orgMinValue = -999999999D
                            .orgMaxValue = 999999999D

                            Call txtEditorNum.SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
                            Call txtEditorNum.SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.GENKA  '原価金額
                    If wwCellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999D
                            .orgMaxValue = 9999999999D

                            ' Same layout as KIN: ten integer digits, no decimals.
                            Call txtEditorNum.SetInputFields(10, 0, "")
                            Call txtEditorNum.SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.SOUKO_RM   ' 店所名
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            ' Free text up to 40 characters with IME in Hiragana mode and no side
                            ' button, the same as HIN_NM1 without its "590" rule.
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.SOUKO_CD   ' 店所CD
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm

                            ' This field uses the name control txtEditorStr_Nm, not the code
                            ' control, but with the code-field format and IME settings.
                            .MaxLength = 14
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .Format = gusrEditerCharSet_MstCd.Format
                            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
                            If wwCellEditable = True Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                .ReadOnly = False
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                .ReadOnly = True
                            End If
                            ' Autocomplete is cleared for the same reason as in SIRSK_RM.
                            .AutoCompleteMode = Windows.Forms.AutoCompleteMode.None
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

                Case fldId.HIN_SYU_RM   '商品種別
                    If wwCellEditable = True Then
                        m_curEditor = cboEditor_Hinsyu
                    End If

                Case fldId.JLINE_NO 'No
                    If wwCellEditable = True Then
                        With txtEditorStr_Nm
                            ' A single centred character using format "9", with IME off.
                            .MaxLength = 1
                            .ContentAlignment = ContentAlignment.MiddleCenter
                            .Format = "9"
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.No
                            .ImeMode = Windows.Forms.ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm
                    End If

                ' VB Case blocks do not fall through, so this empty Case, like the next one, ends
                ' with no editor. The cell is activated but cannot be edited.
                Case fldId.SAISYU_BANGOU
                Case fldId.SAISYU_GYOU
                    '経理システムの行番号
                    '同伝票の最終行の行番号なので、スプレッド上では編集しない
                Case fldId.SUNPOU_1, fldId.SUNPOU_2, fldId.SUNPOU_3, fldId.SUNPOU_4
                    If wwCellEditable = True Then
                        With txtEditorNum
                            ' Each of the four SUNPOU fields takes 0 to 999999.99: six integer
                            ' digits and two decimals, with no negative values.
                            .orgMinValue = 0D
                            .orgMaxValue = 999999.99D

                            Call txtEditorNum.SetInputFields(6, 2, "")
                            Call txtEditorNum.SetDisplayFields(2, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                ' These are plain numbers compared with wwColNo, so they do not follow any
                ' renumbering of fldId. Range is 0 to 9.999, with one integer and three
                ' decimal digits.
                Case 13, 14, 16, 17, 19, 20, 22, 23
                    ' Select Case takes the first matching Case, so if a field id listed above has
                    ' one of these numeric values, the earlier branch wins.
                    If wwCellEditable = True Then
                        With txtEditorNum
                            .orgMinValue = 0D
                            .orgMaxValue = 9.999D

                            Call txtEditorNum.SetInputFields(1, 3, "")
                            Call txtEditorNum.SetDisplayFields(3, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case fldId.TANI_JUR
                    If wwCellEditable = True Then
                        With txtEditorNum
                            ' The range is 0 to 999999.999999: six integer and six decimal digits,
                            ' with six decimals also displayed.
                            .orgMinValue = 0D
                            .orgMaxValue = 999999.999999D

                            Call txtEditorNum.SetInputFields(6, 6, "")
                            Call txtEditorNum.SetDisplayFields(6, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case fldId.KAZEI_RM
                    If wwCellEditable = True Then
                        m_curEditor = cboEditor_Kazei
                    End If

            End Select

            '編集エリアが文字入力エリアの場合、
            'テキストボックスの右側にドロップダウンボダンを表示する。
            If m_curEditor Is txtEditorStr_Cd OrElse m_curEditor Is txtEditorStr_Nm Then
                ' Count is checked before SideButtons(0) is read. AllowDrop is turned on only when
                ' the button is not NotShown, and it is never turned back off here.
                If DirectCast(m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 AndAlso _
                   DirectCast(m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                    DirectCast(m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                End If
            End If

            ' When no branch chose an editor, Tag is left alone and the caller exits at its
            ' Nothing check.
            If m_curEditor IsNot Nothing Then
                ' The field index is kept in Tag because ShowEditor casts it to
                ' fldId and compares it with tanka to decide on the automatic price
                ' lookup. The numeric value of that member must therefore equal the TANKA field
                ' index, or the lookup never opens.
                m_curEditor.Tag = wwColNo
            End If

        Catch ex As Exception
            ' As in ShowEditor, frame 0 names this method rather than the place that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            '取得したｽﾀｯｸﾌﾚｰﾑからそのﾌﾚｰﾑを実行されてるメソッドを取得する
            wwErrinfo = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' The error is only shown. The caller then continues with m_curEditor as it stood when
            ' the exception occurred, possibly Nothing.
            If wwErrinfo <> "" Then MessageBox.Show(wwErrinfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

#End Region

End Class
