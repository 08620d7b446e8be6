' Moves a value edited in an overlay editor control into the current record block of the main
' spread, then lets the form's SpdInput_On_* routines recalculate dependent cells.
' CellUpdateFromEditor relies on form state prepared elsewhere: m_curEditor and m_curRow identify
' the editor and spread row, the editor's Tag selects the field, and m_SpdInfo maps a field index
' to its Dan and Retu position. Lookups through FK02 refresh the item, warehouse and supplier work
' structures kept on the form, and a write that changes a cell enables the update button.
' ProcessDialogKey routes the Tab key from editor controls through Com09 instead of the default
' dialog handling.
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------
    '
    ' [機能]  コントロールのエディタ値をスプレッドへ反映する
    '
    ' [引数]  PI_NewFocusCtl:移動先コントロール(省略可)
    '
    '---------------------------------------------------------------------------
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        ' Errors are collected in strErrMsg rather than shown at once; the Finally block displays
        ' any non-empty message, so the early Exit Sub paths that set it still produce a warning
        ' box.
        Dim strErrMsg As String = ""
        ' Stays -1 when the editor's Tag is not numeric, which is then reported as an unknown
        ' field.
        Dim intEditorTag As Integer = -1
        Dim BlnEditorModified As Boolean = False
        Dim strValue As String = ""
        Dim decSuu As Decimal = 0
        Dim intCmb_SelectedIndex As Integer = 0

        Dim strCmb_SelectedTag As String = ""
        Dim strCmb_SelectedText As String = ""

        Dim intNowRow As Integer
        ' Passed as the last argument to each SpdComm setter and tested afterward; the follow-up
        ' SpdInput_On_* calls and the button update run only when it is True.
        Dim BlnUpdate As Boolean = False

        Dim strDenno As String

        Try
            '何らかの原因によりEditorが消失した場合、処理を終える。
            If m_curEditor Is Nothing Then Exit Sub

            ' Focus leaves the editor for btnF12 before being set again below; when no target
            ' control is passed in, it returns to the editor itself.
            Me.ActiveControl = btnF12
            'なぜかEditorのまま動いていくので明示的に前の項目に戻す
            If PI_NewFocusCtl Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            ' Rounds the current row down to the first row of its record block, since each record
            ' spans DanSuu spread rows; for example m_curRow 7 with DanSuu 3 gives 7 - 1 = 6, and
            ' every field is then addressed as that row plus its Fld(n).Dan.
            intNowRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            If IsNumeric(m_curEditor.Tag) = True Then
                intEditorTag = CType(m_curEditor.Tag, Integer)
            End If

            If intEditorTag = -1 Then
                strErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & "m_curEditor.Tag = " & CType(m_curEditor.Tag, String)
                Exit Sub
            End If

            'スプレッドCellToEditor処理時にフラグを落としていればそれが一番効率的。
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        BlnEditorModified = CType(m_curEditor, Ctl_GcColorText).Modified
                        strValue = Trim(CType(m_curEditor, Ctl_GcColorText).Text)
                    End With
                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        BlnEditorModified = CType(m_curEditor, Ctl_GcColorNum).Modified
                        decSuu = CType(m_curEditor, Ctl_GcColorNum).Value
                    End With
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        BlnEditorModified = CType(m_curEditor, Ctl_GcColorDate).Modified
                        ' A date editor with no Value leaves strValue empty, so the date cell is
                        ' written as "".
                        If CType(m_curEditor, Ctl_GcColorDate).Value IsNot Nothing Then
                            strValue = Trim(CType(m_curEditor, Ctl_GcColorDate).Text)
                        End If
                    End With
                Case "Ctl_GcColorCombo"
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        BlnEditorModified = CType(m_curEditor, Ctl_GcColorCombo).Modified
                        ' Only drop-down-list combos fill the selected index, Tag and Text used by
                        ' the tag 2, 3, 39 and 40 branches; an editable combo supplies its trimmed
                        ' text in strValue instead, and the index then stays 0.
                        If CType(m_curEditor, Ctl_GcColorCombo).DropDownStyle = ComboBoxStyle.DropDownList Then
                            intCmb_SelectedIndex = CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex
                            strCmb_SelectedTag = CType(m_curEditor, Ctl_GcColorCombo).SelectedItem.Tag
                            strCmb_SelectedText = CType(m_curEditor, Ctl_GcColorCombo).SelectedItem.Text
                        Else
                            strValue = Trim(CType(m_curEditor, Ctl_GcColorCombo).Text)
                        End If
                    End With
            End Select

            'データに変更された場合は反映、未変更の場合は終了
            If BlnEditorModified = False Then
                Exit Sub
            Else

                ' The Fld(47) cell of the block is read and passed to FK07_GetDenkuIdx with
                ' m_DenkuJyu before any field-specific branch runs.
                strDenno = SpdComm.GetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu)

                FK07.FK07_GetDenkuIdx(m_DenkuJyu, strDenno)

                '伝区＋規格関連項目のワーク内容へのセット
                'データが設定されている場合、マスタから項目を取得してSPREADセット

                Select Case intEditorTag
                    Case 2
                        ' The combo's Tag goes to field 47, and its Text goes to field 2 only
                        ' after the code cell reports a change.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu, strCmb_SelectedTag, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, strCmb_SelectedText, False)
                            'エディタをロックし、ホントの規格入力へ進ませない。
                            SpdInput_On_Denku(intNowRow, True)
                        End If
                    Case 3
                        ' Unlike tag 2, SpdInput_On_Syukka below is called whether or not the code
                        ' cell in field 58 changed.
                        SpdComm.SetCellValue_Integer(spd1_Main, intNowRow + m_SpdInfo.Fld(58).Dan, m_SpdInfo.Fld(58).Retu, strCmb_SelectedTag, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, strCmb_SelectedText, False)
                        End If
                        'エディタをロックし、ホントの出荷発注項目へ進ませない。
                        SpdInput_On_Syukka(intNowRow, True)

                    Case 4 '品名コード
                        If strValue = "" Then
                            'クリアされた場合、ワークをクリア
                            m_MeisaiInput_Hin.Initialize()
                        Else
                            ' A lookup runs only when the entered code differs from the one
                            ' already held in m_MeisaiInput_Hin; FK02_Search_Hin returning 0
                            ' counts as found, and the result is copied from FK02.gusrFK02_Hin
                            ' into the work structure.
                            If strValue <> m_MeisaiInput_Hin.HIN_CD Then
                                '変更された場合、再検索
                                If FK02.FK02_Search_Hin(strValue, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                                    'ワーク更新
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                Else
                                    '該当なしの場合、戻す。
                                    CType(m_curEditor, Ctl_GcColorText).Text = ""
                                    ' On a miss the editor is emptied and its Modified flag reset,
                                    ' and strValue becomes "" so the cell write below clears the
                                    ' code and, if that changes the cell, the clear routine runs.
                                    CType(m_curEditor, Ctl_GcColorText).Modified = False
                                    'ワーク更新
                                    m_MeisaiInput_Hin.Initialize()
                                    strValue = ""
                                End If
                            End If
                        End If

                        ' Whether the clear routine or the input routine with the refreshed work
                        ' structure runs depends on whether the code ended up empty.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, strValue, BlnUpdate)

                        If BlnUpdate = True Then
                            If strValue = "" Then
                                SpdInput_On_HinCd_Clear(intNowRow, True)
                            Else
                                SpdInput_On_HinCd_Input(intNowRow, m_MeisaiInput_Hin, True)
                            End If
                            ' Lets pending window messages run before the method continues.
                            System.Windows.Forms.Application.DoEvents()
                        End If

                    Case 22 '倉庫コード
                        ' The warehouse is looked up from the txtEditorStr_Nm text only when the
                        ' work structure has no code yet, and its code and RM are copied from
                        ' FK02.gusrFK02_Souko without testing the search result; the cell is
                        ' written from m_MeisaiInput_Souko, not from strValue.
                        If m_MeisaiInput_Souko.SOUKO_CD.Trim = "" Then
                            Call FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                            m_MeisaiInput_Souko.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                            m_MeisaiInput_Souko.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                        End If
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, m_MeisaiInput_Souko.SOUKO_CD, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, m_MeisaiInput_Souko.SOUKO_RM, False)

                            '倉庫コードの格納エリアも、明細の引当エリアもクリア
                            Dim Meiflg As Integer = 0
                            ' The Fld(71) value is used as the item index in
                            ' m_ZaikoHikiateInfo_Denpyo; when it is -1 no list entry is replaced.
                            Meiflg = SpdComm.GetCellValue_Integer(spd1_Main, intNowRow + m_SpdInfo.Fld(71).Dan, m_SpdInfo.Fld(71).Retu)
                            ' The shared MDL_Main.m_ListHikiateZaiko_Meisai is re-initialized and
                            ' then stored at that index, so a changed warehouse code drops what
                            ' that entry held before.
                            Call MDL_Main.m_ListHikiateZaiko_Meisai.Initialize()
                            If Meiflg <> -1 Then
                                m_ZaikoHikiateInfo_Denpyo.Item(Meiflg) = MDL_Main.m_ListHikiateZaiko_Meisai
                            End If

                            ' Field 25 is emptied whenever the warehouse code cell changes,
                            ' whether or not a list entry was replaced.
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, "", False)
                        End If

                    Case 24
                        ' strValue comes from the date editor's text, or "" when it had no value.
                        SpdComm.SetCellValue_Date(spd1_Main, intNowRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, strValue, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_MeiNoukiYmd(intNowRow, True)
                        End If

                    Case 20
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_Insu(intNowRow, True)
                        End If

                    Case 28 '摘要コード
                        ' The code is passed through Com06_StrCut with 4 and "L" and trimmed
                        ' before it is stored; no dependent routine follows this field.
                        strValue = Com06.Com06_StrCut(strValue, 4, "L", False).Trim

                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, strValue, BlnUpdate)

                    Case 21
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_Jur(intNowRow, True)
                        End If

                    Case 30
                        ' Field 30 is written without any follow-up routine.
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, decSuu, BlnUpdate)

                    Case 26 'Gタンカ区分
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, strValue, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_GTankaKbn(intNowRow, True)
                        End If

                    Case 32
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_GenTanka(intNowRow, True)
                        End If

                    Case 33
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_Genka(intNowRow, True)
                        End If
                    Case 27
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, strValue, BlnUpdate)
                        If BlnUpdate = True Then
                            ' SpdInput_On_TankaKbn takes an extra True argument, as
                            ' SpdInput_On_CutKbn does for tag 1.
                            SpdInput_On_TankaKbn(intNowRow, True, True)
                        End If
                    Case 34
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_Tanka(intNowRow, True)
                        End If
                    Case 35
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, decSuu, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdInput_On_Kin(intNowRow, True)
                        End If

                    Case 37 '仕入先コード
                        If strValue = "" Then
                            'クリアされた場合、ワークをクリア
                            m_MeisaiInput_Sirsk.Initialize()
                        Else
                            ' Same lookup rule as the item code: a search runs only when the code
                            ' differs from m_MeisaiInput_Sirsk, and a miss empties the editor, its
                            ' Modified flag and the work structure.
                            If strValue <> m_MeisaiInput_Sirsk.SIRSK_CD Then
                                '変更された場合、再検索
                                If FK02.FK02_Search_Sirsk(strValue, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                                    'ワーク更新
                                    m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                Else
                                    '該当なしの場合、戻す。
                                    CType(m_curEditor, Ctl_GcColorText).Text = ""
                                    CType(m_curEditor, Ctl_GcColorText).Modified = False
                                    'ワーク更新
                                    m_MeisaiInput_Sirsk.Initialize()
                                    strValue = ""
                                End If
                            End If
                        End If

                        ' The supplier code is stored in field 56 and its RM text in field 37,
                        ' both taken from the work structure, so a cleared or unmatched code also
                        ' blanks the RM text when the code cell changes.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(56).Dan, m_SpdInfo.Fld(56).Retu, m_MeisaiInput_Sirsk.SIRSK_CD, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                        End If

                    Case 39 '品種
                        ' The combo's selected index picks an entry of m_Hinsyu; its code goes to
                        ' field 54, and its RM to field 39 and BNR to field 55 only when the code
                        ' cell changed. If the combo is not a drop-down list the index stays 0, so
                        ' the first m_Hinsyu entry is used.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(54).Dan, m_SpdInfo.Fld(54).Retu, m_Hinsyu(intCmb_SelectedIndex).HIN_SYU_CD, BlnUpdate)
                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu, m_Hinsyu(intCmb_SelectedIndex).HIN_SYU_RM, False)
                            SpdComm.SetCellValue_Integer(spd1_Main, intNowRow + m_SpdInfo.Fld(55).Dan, m_SpdInfo.Fld(55).Retu, m_Hinsyu(intCmb_SelectedIndex).HIN_SYU_BNR, False)
                        End If

                    Case 1 '裁断区分
                        ' The trimmed text is handed to the integer setter as a string.
                        SpdComm.SetCellValue_Integer(spd1_Main, intNowRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, strValue, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdInput_On_CutKbn(intNowRow, True, True)
                        End If

                    Case 19
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, decSuu, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdInput_On_TaniJur(intNowRow, True)
                        End If

                    Case 7, 10, 13
                        ' Tags 7, 10 and 13 share one write through Fld(intEditorTag) and call
                        ' SpdInput_On_Sunpou with False as the last argument; tag 16 makes the
                        ' same call with True.
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(intEditorTag).Dan, m_SpdInfo.Fld(intEditorTag).Retu, decSuu, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdInput_On_Sunpou(intNowRow, True, False)
                        End If

                    Case 16
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, decSuu, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdInput_On_Sunpou(intNowRow, True, True)
                        End If

                    Case 8, 9 , 11, 12,14,15, 17,18
                        ' These numeric fields are written with no follow-up routine.
                        SpdComm.SetCellValue_Decimal(spd1_Main, intNowRow + m_SpdInfo.Fld(intEditorTag).Dan, m_SpdInfo.Fld(intEditorTag).Retu, decSuu, BlnUpdate)

                    Case 5, 6, 36
                        ' Plain text fields are written as entered, using the tag itself as the
                        ' field index.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(intEditorTag).Dan, m_SpdInfo.Fld(intEditorTag).Retu, strValue, BlnUpdate)

                    Case 40
                        ' Same code-and-text pattern as tag 2: the combo Tag goes to field 48 and
                        ' its Text to field 40.
                        SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu, strCmb_SelectedTag, BlnUpdate)

                        If BlnUpdate = True Then
                            SpdComm.SetCellValue_String(spd1_Main, intNowRow + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, strCmb_SelectedText, False)
                            'エディタをロックし、ホントの発注先指定1項目へ進ませない。
                            SpdInput_On_Kazei(intNowRow, True)
                        End If

                    Case Else
                        ' A numeric Tag with no case is reported through strErrMsg, which the
                        ' Finally block shows.
                        strErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & "m_curEditor.Tag = " & CType(m_curEditor.Tag, String)
                        Exit Sub
                End Select

                ' Only the BlnUpdate from the main write of the chosen case is tested;
                ' display-text writes pass False as a separate value and do not affect it.
                If BlnUpdate = True Then
                    '更新ボタン制御
                    ChangeKosinBtnStateToCanUse()
                End If

            End If
        Catch ex As Exception
            ' A new StackTrace here has the current method at frame 0, so the message carries the
            ' exception text followed by this class name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            If strErrMsg <> "" Then
                ' C_GAMEN_NAME is the caption; both the unknown-field messages and caught
                ' exceptions are shown here.
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>エディタ上での[Tab]キー押下時のフォーカス制御</summary>
    ''' <param name="keyData">[in]押下キーコード</param>
    ''' <returns>キーが処理された場合、true</returns>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Mid takes six characters from position 4, so a control named txtEditorStr_Nm yields
        ' "Editor"; only controls named this way get the custom Tab handling.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                ' Only plain Tab matches; Shift+Tab carries the Shift bit, so it falls through to
                ' the base handling. Returning True after Com09.SetFocusToNextControl keeps the
                ' base class from processing the same key again.
                Call Com09.SetFocusToNextControl(Me, DetailSpread, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
End Class
