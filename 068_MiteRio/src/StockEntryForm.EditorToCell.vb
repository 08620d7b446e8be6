' Keeps a floating editor control placed over the current spread cell and copies its edited value
' back into that cell. ResizeEditor sizes the editor from the cell at m_curRow and m_curCol.
' HideEditor first commits through CellUpdateFromEditor, then hides the editor and clears
' m_curEditor. CellUpdateFromEditor reads the editor by its runtime type and writes to the field
' whose index is in the editor's Tag. It then calls that field's row handler, so m_curEditor,
' m_curRow, m_curCol and m_SpdInfo must be set first. ProcessDialogKey moves Tab from an editor to
' the next control.
Imports FormCom
Imports FarPoint.Win.Spread

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '-------------------------------------------------------------------------------
    '   定数定義
    '-------------------------------------------------------------------------------
    '画面タイトル

    '-------------------------------------------------------------------------------
    '   変数定義
    '-------------------------------------------------------------------------------

#Region " エディタ編集関連メソッド "

    ''' <summary>
    ''' エディタのサイズと位置をカレントセルを元に合わせます
    ''' </summary>
    ''' <remarks>
    ''' 使用条件
    '''   m_curEditor にカレントエディタが設定されていること
    '''   m_curRow    にアクティブなスプレッドの行番号が設定されていること
    '''   m_curCol    にアクティブなスプレッドの列番号が設定されていること
    ''' </remarks>
    Private Sub ResizeEditor()

        Dim CellRect As Drawing.Rectangle = New Drawing.Rectangle()

        If Not m_curEditor Is Nothing Then
            ' The returned rectangle's Left and Top are applied directly as the editor's position,
            ' so they must be in the same coordinates as the editor's parent.
            CellRect = SpdComm.GetCellRectangle(ItemSpread, spd1_Main, m_curRow, m_curCol)

            With m_curEditor
                ' Inset by 2 pixels on every side: a cell of 100x20 at (50,30) gives an editor of
                ' 96x16 at (52,32).
                .Width = CellRect.Width - 4
                .Height = CellRect.Height - 4
                .Left = CellRect.Left + 2
                .Top = CellRect.Top + 2
            End With
        End If

    End Sub

    ''' <summary>
    ''' カレントエディタを隠します
    ''' </summary>
    ''' <param name="PI_SpdFocus">スプレッドにフォーカスを移す場合Trueを指定
    '''                           呼出元で個別にフォーカス制御する場合Falseを指定</param>
    ''' <remarks>
    ''' 使用条件
    '''   m_curEditor にカレントエディタが設定されていること
    '''   PI_SpdFocus に注意！
    ''' </remarks>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim ErrMsg As String = ""

        Try
            ' With no editor, Exit Try still runs Finally, but ErrMsg is empty, so the call does
            ' nothing.
            If m_curEditor Is Nothing Then Exit Try

            'エディタが表示されている間に行われたセル移動が
            '現在閉じようとしているエディタ内容の影響範囲となるため
            'カレントセル、Idxと共にカレントエディタを元に戻し
            'その後に隠処理を行う
            CellUpdateFromEditor()

            ' CellUpdateFromEditor catches and reports its own errors, so the editor is still
            ' hidden after a failed commit.
            m_curEditor.Hide()

            'LostFocusイベントで使用不可になっている場合もあるため
            '個別制御を可能にしている
            If PI_SpdFocus = True Then
                ItemSpread.Focus()
            End If

            ' Clearing the reference makes later calls to ResizeEditor, HideEditor and
            ' CellUpdateFromEditor do nothing until another editor is assigned.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method rather than where the exception was raised.
            Dim T As StackTrace = New StackTrace()
            Dim F As StackFrame = T.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     F.GetMethod().ReflectedType.ToString() & vbCrLf & _
                     F.GetMethod().Name
        Finally

            ' Errors are shown from Finally, so every failure path gives one message box.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' エディタの内容をスプレッドのカレントセルに転送します
    ''' </summary>
    ''' <remarks>
    ''' 使用条件
    '''   m_curEditor にカレントエディタが設定されていること
    '''   m_curEditor.Tag にエディタに対応するスプレッド項目のIdxが設定されていること
    '''   m_curRow    にアクティブなスプレッドの行番号が設定されていること
    '''   m_curCol    にアクティブなスプレッドの列番号が設定されていること
    ''' </remarks>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As System.Windows.Forms.Control = Nothing)
        ' SpdFldIdx stays -1 unless the editor's Tag is numeric, and -1 is treated as "no field".
        Dim ErrMsg As String = "", SpdFldIdx As Integer = -1, Row As Integer, Modified As Boolean = False
        Dim Buf As String = "", DecBuf As Decimal = 0, ComboIdx As Integer = 0, ComboCode As String = "", ComboText As String = ""
        Dim UpdateOK As Boolean = False
        Dim J_no As String

        Try
            If m_curEditor Is Nothing Then Exit Try

            '使用中のエディタアクティブインジゲーターの解除
            Me.ActiveControl = btnF12
            '次に制御移動を行おうとしているコントロールへのフォーカスセット
            If PI_NewFocusCtl Is Nothing Then
                ' Without a target control, focus returns to the editor itself.
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            'タックアップモードを勘案した先頭行の行番号
            Row = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            'エディタに設定してあるスプレッド項目Idxを取得
            If IsNumeric(m_curEditor.Tag) Then SpdFldIdx = CInt(m_curEditor.Tag)

            'スプレッド項目Idxがない場合は色々エラー
            If SpdFldIdx = -1 Then
                ' A missing or non-numeric Tag writes nothing and only shows this message.
                ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                         "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Try
            End If

            'エディタのタイプ別に内容読込と変更チェック
            Select Case TypeName(m_curEditor)
                ' TypeName gives the exact runtime class name, so an editor of any other class
                ' matches no case, leaves Modified False and writes nothing.
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        Modified = .Modified
                        Buf = Trim(.Text)
                    End With
                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        Modified = .Modified
                        ' Value is a nullable decimal, and reading its Value needs a number to be
                        ' present; otherwise the exception goes to the Catch below.
                        DecBuf = .Value.Value
                    End With
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        Modified = .Modified
                        ' A date editor with no value leaves Buf empty, so the cell is written as
                        ' blank.
                        If .Value.HasValue Then Buf = Trim(.Text)
                    End With
                Case "Ctl_GcColorCombo"
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        Modified = .Modified
                        ' In DropDownList style, the selected item's index, Tag code and text are
                        ' taken, and Buf stays empty; other styles give free text in Buf.
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            ComboIdx = .SelectedIndex
                            ComboCode = CStr(.SelectedItem.Tag)
                            ComboText = .SelectedItem.Text
                        Else
                            Buf = Trim(.Text)
                        End If
                    End With
            End Select

            '変更があった場合のみスプレッドを更新
            If Modified = True Then
                '****** 使用行に関する処理****** START
                J_no = SpdComm.GetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
                ' Fields are addressed as block start Row plus the field's Dan offset, in column
                ' Retu. With DanSuu 3 and m_curRow 7, Row is 6, so a field with Dan 2 is on row 8.
                Dim J_aimai_flg As String = SpdComm.GetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)
                FK07.FK07_GetDenkuIdx(m_Denku, J_no)

                ' Each case writes the edited field and, only when UpdateOK reports the write,
                ' calls the handler that updates the row's dependent cells.
                Select Case SpdFldIdx
                    Case 1
                        ' Field 1 is a combo: its code goes to field 31, and the text goes to
                        ' field 1 only after the code was written.
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, ComboCode, UpdateOK)
                        '****** 使用行に関する処理****** START
                        If UpdateOK = True Then
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, ComboText, False)
                            SpdInput_On_Denku(Row, True)
                        End If
                        '****** 使用行に関する処理****** END
                    Case 4
                        ' An empty code clears the cached item record, so the clear handler runs
                        ' below.
                        If Buf = "" Then
                            m_MeisaiInput_Hin.Initialize()
                        Else
                            ' A search runs only when the code differs from the cached
                            ' m_MeisaiInput_Hin, so re-entering the same code keeps the cached
                            ' record.
                            If Buf <> m_MeisaiInput_Hin.HIN_CD Then
                                Dim RetVal As Integer
                                RetVal = FK02.FK02_Search_Hin(Buf, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 1, 0, 0, 0, 0, 0, 0)
                                If RetVal = 0 Then
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                Else
                                    ' DirectCast requires field 4's editor to be a
                                    ' Ctl_GcColorText.
                                    With DirectCast(m_curEditor, Ctl_GcColorText)
                                        .Text = ""
                                        .Modified = False
                                    End With
                                    m_MeisaiInput_Hin.Initialize()
                                    Buf = ""
                                End If
                            End If
                        End If
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, Buf, UpdateOK)
                        '****** 使用行に関する処理****** START
                        If UpdateOK = True Then
                            If Buf = "" Then
                                SpdInput_On_HinCd_Clear(Row, True)

                            Else
                                SpdInput_On_HinCd_Input(Row, m_MeisaiInput_Hin, True)
                            End If

                            ' DoEvents processes queued window messages here, so other event
                            ' handlers can run while m_curEditor is still set.
                            Application.DoEvents()
                        End If
                        '****** 使用行に関する処理****** END
                    Case 12
                        ' Field 12 writes from m_MeisaiInput_Souko, not Buf. When its cached code
                        ' is blank, a search is run with the text of txtEditorStr_Nm, and the
                        ' result's code and name are copied first.
                        If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                            FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                            m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                            m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                        End If
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, UpdateOK)
                        If UpdateOK = True Then
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                            ' A new value in field 12 blanks fields 2 and 3, and
                            ' SpdSetCellState_OneLine then resets the row's cell states.
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, "", False)
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, "", False)
                            SpdSetCellState_OneLine(Row)
                        End If

                    Case 2

                        ' J_no is the field 31 value read above. For "711", field 3 is set too:
                        ' blank if Buf is empty, "(自動採番)" if its current value is not numeric,
                        ' otherwise kept. UpdateOK then reflects only the field 3 write.
                        If J_no = "711" Then
                            'ロット
                            Dim GetV As String = SpdComm.GetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)
                            If Buf = "" Then
                                GetV = ""
                            ElseIf IsNumeric(GetV) = False Then
                                GetV = "(自動採番)"
                            End If
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, Buf, UpdateOK)
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, GetV, UpdateOK)

                        Else
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, Buf, UpdateOK)
                            If UpdateOK = True Then
                                SpdInput_On_LotNo(Row, True)
                            End If
                        End If
                    Case 15
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_Insu(Row, True)
                        End If
                    Case 16
                        ' Buf goes through Com06_StrCut and Trim before writing; field 16 has no
                        ' row handler.
                        Buf = Com06.Com06_StrCut(Buf, 4, "L", False).Trim
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, Buf, UpdateOK)
                    Case 17
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(17).Dan, _
                                                     m_SpdInfo.Fld(17).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_Jur(Row, True)
                        End If
                    ' Field 18 is only written; nothing else is recalculated.
                    Case 18
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(18).Dan, _
                                                     m_SpdInfo.Fld(18).Retu, DecBuf, UpdateOK)
                    Case 14
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, Buf, UpdateOK)
                        '****** 使用行に関する処理****** START
                        If UpdateOK = True Then
                            SpdInput_On_GTankaKbn(Row)
                        End If
                    Case 20
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_Tanka(Row, True)
                        End If
                    Case 21
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            ' Field 21 only refreshes totals through RefreshTotal rather than a
                            ' row handler.
                            RefreshTotal(Row)
                        End If

                    Case 24
                        ' Case 24 ignores the editor and copies m_MeisaiInput_JLineNo into fields
                        ' 29, 24, 30 and 25 with change reporting off. UpdateOK is then forced
                        ' True, so the update button is always enabled.
                        SpdComm.SetCellValue_Integer(spd1_Main, Row + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, m_MeisaiInput_JLineNo.JDATA_NO, False)

                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, m_MeisaiInput_JLineNo.JYU_NO, False)
                        SpdComm.SetCellValue_Integer(spd1_Main, Row + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, m_MeisaiInput_JLineNo.JMEI_SEQ, False)
                        SpdComm.SetCellValue_Integer(spd1_Main, Row + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, m_MeisaiInput_JLineNo.LINE_NO, False)
                        UpdateOK = True
                    Case 27
                        ' ComboIdx indexes m_Hinsyu directly, so the combo's list order must match
                        ' m_Hinsyu. The code goes to field 32, and the name and classification go
                        ' to fields 27 and 33.
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu, m_Hinsyu(ComboIdx).HIN_SYU_CD, UpdateOK)
                        If UpdateOK = True Then
                            SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, m_Hinsyu(ComboIdx).HIN_SYU_RM, False)
                            SpdComm.SetCellValue_Integer(spd1_Main, Row + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, CInt(m_Hinsyu(ComboIdx).HIN_SYU_BNR), False)
                        End If

                    ' Fields 7, 8 and 9 share one write and call SpdInput_On_Sunpou with its last
                    ' argument False; field 10 below passes True.
                    Case 7, 8, 9
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(SpdFldIdx).Dan, _
                                                     m_SpdInfo.Fld(SpdFldIdx).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_Sunpou(Row, True, False)
                        End If
                    Case 10
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(10).Dan, _
                                                     m_SpdInfo.Fld(10).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_Sunpou(Row, True, True)
                        End If
                    Case 11
                        SpdComm.SetCellValue_Decimal(spd1_Main, Row + m_SpdInfo.Fld(11).Dan, _
                                                     m_SpdInfo.Fld(11).Retu, DecBuf, UpdateOK)
                        If UpdateOK = True Then
                            SpdInput_On_TaniJur(Row, True)
                        End If
                    ' Plain string fields are written with no follow-up handler.
                    Case 5, 6, 22, 23
                        SpdComm.SetCellValue_String(spd1_Main, Row + m_SpdInfo.Fld(SpdFldIdx).Dan, _
                                                    m_SpdInfo.Fld(SpdFldIdx).Retu, Buf, UpdateOK)
                    ' Any other index is reported like a missing Tag, and nothing is written.
                    Case Else
                        ErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf &
                                 "m_curEditor.Tag = " & m_curEditor.Tag
                        Exit Try
                End Select

                ' The update button is enabled only when some write in the cases above reported
                ' UpdateOK.
                If UpdateOK = True Then
                    ChangeKosinBtnStateToCanUse()
                End If

            End If

        Catch ex As Exception
            ' Frame 0 is this method, so the report names CellUpdateFromEditor.
            Dim T As StackTrace = New StackTrace()
            Dim F As StackFrame = T.GetFrame(0)

            ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     F.GetMethod().ReflectedType.ToString() & vbCrLf & _
                     F.GetMethod().Name
        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region

#Region "イベント処理の上書き"

    ''' <summary>
    ''' ファンクションキーのDLLを動作する
    '''   Arrowキーの処理をする
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        ' Matches controls whose name has "Editor" at characters 4 to 9, e.g. txtEditorStr_Nm. Mid
        ' returns a shorter string for short names instead of failing.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            ' Only plain Tab is handled. Shift+Tab carries a modifier, so keyData differs and it
            ' goes to the base class.
            If keyData = Keys.Tab Then
                Call Com09.SetFocusToNextControl(Me, ItemSpread, True, True, True)
                ' Returning True consumes the Tab, so the base class's own focus move does not
                ' also run.
                Return True
            End If
        End If

        ' All other keys, and any key when an editor is not active, keep the base form's handling.
        Return MyBase.ProcessDialogKey(keyData)
    End Function

#End Region

End Class
