' Copies a value the user has finished entering in a floating editor control back into the
' matching cell of the spd1_Main spread, then runs the follow-up logic for that field.
' CellUpdateFromEditor reads the editor held in m_curEditor and uses its numeric Tag as the field
' index into m_SpdInfo.Fld. It addresses each cell as the record's first sheet row plus the
' field's Dan offset, in the field's Retu column. Lookups through FK02 and GetLotRenban fill form
' state such as m_MeisaiInput_Hin and m_MeisaiInput_LotNo, which is then copied into related
' cells. When a written cell reports a change, the update button is enabled and totals are
' refreshed, and any message gathered along the way is shown from Finally.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

#Region "セル内容反映"
    ''' <summary>
    ''' カレントエディタ(m_curEditor)からカレントセルへ転送
    ''' </summary>
    ''' <param name="PI_NewFocusCtl">新しい移動先フォーカスコントロール</param>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        ' WW_Msg is the only way problems are reported. Any branch that sets it and leaves the Try
        ' has it shown in a message box by the Finally block; an empty string means nothing is
        ' shown.
        Dim WW_Msg As String = ""
        Dim WW_CNT As Integer
        ' -1 marks that no field index was read from the editor's Tag. It stays -1 when the Tag is
        ' not numeric, and that case is reported below.
        Dim WW_Dan As Integer = -1
        ' Will hold the first sheet row of the record that contains the current cell. Every cell
        ' access below adds a field's Dan offset to it.
        Dim WW_SpdDan As Integer
        ' Set from the editor's Modified flag. It stays False for editor types the Select Case
        ' below does not recognise, so those editors never write anything.
        Dim WW_Updt As Boolean = False
        Dim WW_TextStr As String = ""
        ' A Decimal initialised with Nothing is 0, so numeric fields receive 0 when the editor is
        ' not the numeric type.
        Dim WW_Value As Decimal = Nothing
        Dim WW_textWk As String = ""
        ' Stays 0 unless the editor is a combo in DropDownList style. Field 46 uses it to index
        ' m_Hinsyu.
        Dim OIndex As Integer = 0 '抽出対象可能性品種index
        ' Passed as the last argument of the cell writes. The follow-up logic after a write, and
        ' the total refresh at the end, run only when a write leaves it True.
        Dim WW_ChangeFlg As Boolean = False
        Dim WW_SaveDataList As New List(Of CLS_D06_Jyu.gtypJyuHd)

        Try
            ' With no editor there is nothing to transfer. Exit Sub still runs Finally, but WW_Msg
            ' is empty, so nothing is shown.
            If m_curEditor Is Nothing Then Exit Sub

            ' Focus moves to btnF12 first and only then to the editor or the requested control, so
            ' the editor loses focus once even when it ends up focused again.
            Me.ActiveControl = btnF12

            '
            'カレントコントロールセット
            '
            If PI_NewFocusCtl Is Nothing Then
                ' With no target control given, focus returns to the editor itself.
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            'カレントセルと同一段のスプレッド項目Idx取得
            WW_SpdDan = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '該当コントロール(m_curEditer)のスプレッド項目Idxを取得する
            If IsNumeric(m_curEditor.Tag) = True Then
                WW_Dan = CType(m_curEditor.Tag, Integer)
            End If
            If WW_Dan = -1 Then
                ' Exit Try still runs Finally, which shows this message.
                WW_Msg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                          & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Try
            End If

            ' These locals are read from the record before the field switch and are used only by
            ' the LotNo case. That case reads them again after it has re-filled the item.
            Dim WW_GTANKA_KBN_KOU As String '価格計算区分(工程)
            Dim WW_GTANKA_KBN_ZAI As String '価格計算区分(在庫)
            Dim WW_GTANKA_KBN_NYU As String '価格計算区分(入庫)
            Dim WW_TANSURI As Decimal '単位数量
            Dim WW_TANJUR1 As Decimal '単位重量
            Dim WW_JUR_KEI_FL As FKDef.genmJurKeiFl '重量計算区分
            Dim WW_LOT_FL As FKDef.genmLotFl 'Lot区分
            Dim WW_TANJUR As Decimal '単位重量(在庫)
            Dim WW_KOU_TANJUR As Decimal '単位重量(工程)
            Dim WW_NYU_TANJUR As Decimal '単位重量(入庫)
            Dim WW_SIZ_KOU As Decimal
            Dim WW_SIZ_NYU As Decimal
            Dim WW_S_SIZ1 As Decimal '素材サイズ
            Dim WW_S_SIZ2 As Decimal '素材サイズ
            Dim WW_S_SIZ3 As Decimal '素材サイズ
            Dim WW_S_SIZ4 As Decimal '素材サイズ

            'エディタ状態(m_curEditor)からスプレッド転送文字列取得
            '　※エディタに合わせて汎用コントロールにすること(m_curEditorはテキストエディタ、マルチエディタなどを格納するため)
            Select Case TypeName(m_curEditor)
                '//-- テキスト --//
                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        WW_Updt = .Modified                         '更新判定
                        ' The text is trimmed, so input made only of spaces arrives as an empty
                        ' string and is treated as clearing the field.
                        WW_TextStr = Trim(.Text)                    '更新値（=テキスト）
                    End With
                    '//-- 数値 --//
                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        WW_Updt = .Modified
                        WW_Value = .Value
                    End With
                    '//-- 日付 --//
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        WW_Updt = .Modified
                        ' An empty date leaves WW_TextStr as an empty string, so the cell is
                        ' cleared.
                        If .Value IsNot Nothing Then
                            WW_TextStr = Trim(.Text)
                        End If
                    End With
                    '//-- コンボ --//
                Case "Ctl_GcColorCombo"
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        WW_Updt = .Modified
                        ' Only a DropDownList combo records the selected index. An editable combo
                        ' is handled like a text box.
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            OIndex = .SelectedIndex                 '選択Index
                            WW_textWk = .SelectedItem.Tag           '更新値（=選択項目の設定値）
                            WW_textWk = .SelectedItem.Text          '更新値（=選択項目の表示文字）
                        Else
                            WW_TextStr = Trim(.Text)                '更新値（=テキスト）
                        End If
                    End With
            End Select

            ' An editor that was not modified leaves without touching the spread. WW_Msg is still
            ' empty here, so Finally shows nothing.
            If Not WW_Updt Then Exit Try

            ' Takes a snapshot of the record's price classes, unit quantity, weights,
            ' weight-calculation and lot flags, and sizes. All reads happen before any write, so
            ' the LotNo case starts from the row as it stood when the edit ended.
            With m_SpdInfo.Fld(27)
                WW_GTANKA_KBN_KOU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(15)
                WW_GTANKA_KBN_ZAI = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(39)
                WW_GTANKA_KBN_NYU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(67)
                WW_TANSURI = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(68)
                WW_TANJUR1 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(11)
                WW_TANJUR = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(69)
                WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmJurKeiFl)
            End With
            With m_SpdInfo.Fld(63)
                WW_LOT_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmLotFl)
            End With
            With m_SpdInfo.Fld(21)
                WW_SIZ_KOU = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(33)
                WW_SIZ_NYU = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            ' Fields 7 to 10 are the ZaiLine material sizes. GetLotRenban receives them when the
            ' cached lot has no serial yet.
            With m_SpdInfo.Fld(7)
                WW_S_SIZ1 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(8)
                WW_S_SIZ2 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(9)
                WW_S_SIZ3 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(10)
                WW_S_SIZ4 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
            End With

            ' Dispatches on the field index from the Tag. Most cases write the value and, only if
            ' the cell changed, call the matching SpdInput_On_* routine. The enmSpdOneMeisaiKbn
            ' argument tells that routine whether the KouLine, ZaiLine or NyuLine part of the
            ' record is affected.
            Select Case WW_Dan
                '//--------　品目コード　--------
                Case 3
                    ' Empty text resets the cached item. Text equal to the cached item code skips
                    ' the lookup and is written back unchanged.
                    If WW_TextStr = "" Then
                        m_MeisaiInput_Hin.Initialize()
                    ElseIf WW_TextStr <> m_MeisaiInput_Hin.HIN_CD Then
                        'チェック処理
                        WW_CNT = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 1, -1, 0, 0)
                        ' The search is run on the text of txtEditorStr_Cd. A return of 0 is
                        ' treated as found, and the item is copied from FK02.gusrFK02_Hin.
                        If WW_CNT = 0 Then
                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                        Else
                            ' On a failed lookup the editor is emptied and marked unmodified, the
                            ' cached item is reset and an empty code is written, so the row ends
                            ' up cleared. The DirectCast assumes this editor is a Ctl_GcColorText;
                            ' any other type throws and is reported from Catch.
                            DirectCast(m_curEditor, Ctl_GcColorText).Text = ""
                            DirectCast(m_curEditor, Ctl_GcColorText).Modified = False
                            m_MeisaiInput_Hin.Initialize()
                            WW_TextStr = ""
                        End If
                    End If
                    With m_SpdInfo.Fld(3)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With
                    '汎用処理の自動入力処理だと　セット後に更新されてしまう（関数内でコントロールにフォーカスが移っているため）
                    If WW_ChangeFlg Then
                        ' An empty code clears the item-dependent cells of the record. Otherwise
                        ' those cells are filled from m_MeisaiInput_Hin.
                        If WW_TextStr = "" Then
                            Call SpdInput_On_HinCd_Clear(WW_SpdDan)
                        Else
                            Call SpdInput_On_HinCd_Input(WW_SpdDan, m_MeisaiInput_Hin)
                        End If
                        ' Lets pending window messages be processed before the method continues.
                        System.Windows.Forms.Application.DoEvents()
                    End If

                    '//--------　倉庫コード　--------
                Case 18
                    ' A warehouse already held in m_MeisaiInput_Souko with a code is used as is.
                    ' Only a blank code triggers a search by the text of txtEditorStr_Nm, and the
                    ' result replaces both code and name.
                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                    End If

                    With m_SpdInfo.Fld(18)
                        ' The code goes into the editor's own field 18. The name is copied to
                        ' field 19 only when this write changed the cell.
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, WW_ChangeFlg)
                    End With

                    '入力時ロジック
                    If WW_ChangeFlg Then
                        With m_SpdInfo.Fld(19)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        End With
                        ' Changing this warehouse also blanks fields 1 and 2, which hold the LotNo
                        ' and its serial, so the lot cells are emptied along with the warehouse
                        ' change.
                        With m_SpdInfo.Fld(1)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                        End With
                        With m_SpdInfo.Fld(2)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                        End With

                        ' Called for this record after its warehouse cells have been written.
                        SpdSetCellState_OneLine(WW_SpdDan)
                    End If

                Case 5
                    ' Same flow as field 18, with the code written to field 5 and the name to
                    ' field 6. Here the lot cells are left as they are.
                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                    End If

                    With m_SpdInfo.Fld(5)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, WW_ChangeFlg)
                    End With
                    '入力時ロジック
                    If WW_ChangeFlg Then
                        With m_SpdInfo.Fld(6)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        End With
                        SpdSetCellState_OneLine(WW_SpdDan)
                    End If

                    '//--------　倉庫コード　--------
                Case 30
                    ' Same flow for field 30, with the name going to field 31.
                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                    End If
                    With m_SpdInfo.Fld(30)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, WW_ChangeFlg)
                    End With

                    '入力時ロジック
                    If WW_ChangeFlg Then
                        With m_SpdInfo.Fld(31)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        End With
                        SpdSetCellState_OneLine(WW_SpdDan)
                    End If

                    '//--------　LotNo　--------
                Case 1
                    ' WW_updTANKA is reused as the change flag of the three price writes below.
                    ' WW_ZAITANKA and WW_JURTANKA hold the lot's two cost prices to choose from.
                    Dim WW_updTANKA As Boolean
                    Dim WW_TANKA As Decimal
                    Dim WW_ZAITANKA As Decimal
                    Dim WW_JURTANKA As Decimal

                    ' There are three outcomes. Empty text clears lot, item and item code; the
                    ' same LotNo as the cached lot only re-reads its item; a different LotNo is
                    ' looked up through GetLotRenban.
                    If WW_TextStr = "" Then
                        '編集項目クリア
                        m_MeisaiInput_LotNo.Initialize()           'Lot情報クリア
                        Call SpdInput_On_HinCd_Clear(WW_SpdDan)    '品名、他関連処理をクリア

                        '品番
                        With m_SpdInfo.Fld(3)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                        End With

                    ElseIf WW_TextStr = m_MeisaiInput_LotNo.LOT_NO Then
                        '変更なし
                        '品目
                        WW_CNT = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                        ' The lot's item is searched again even though the LotNo is unchanged, so
                        ' the item cells are rebuilt from the item data. A return of 0 means the
                        ' item was found.
                        If WW_CNT = 0 Then
                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                            '品番
                            With m_SpdInfo.Fld(3)
                                Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Hin.HIN_CD, False)
                            End With
                            Call SpdInput_On_HinCd_Input(WW_SpdDan, m_MeisaiInput_Hin)      '品名、他関連処理

                            ' These values are read again after SpdInput_On_HinCd_Input has filled
                            ' the item cells. The calculations below therefore use them rather
                            ' than the snapshot taken before the switch.
                            With m_SpdInfo.Fld(27)
                                WW_GTANKA_KBN_KOU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(15)
                                WW_GTANKA_KBN_ZAI = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(39)
                                WW_GTANKA_KBN_NYU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(67)
                                WW_TANSURI = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(68)
                                WW_TANJUR1 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(11)
                                WW_TANJUR = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                            End With
                            With m_SpdInfo.Fld(69)
                                WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmJurKeiFl)
                            End With
                            With m_SpdInfo.Fld(63)
                                WW_LOT_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmLotFl)
                            End With

                        Else
                            '品目に該当なしの場合
                            m_MeisaiInput_Hin.Initialize()
                            ' If the item is no longer found, the lot is kept but the item code
                            ' and its dependent cells are blanked.
                            With m_SpdInfo.Fld(3)
                                Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                            End With
                            Call SpdInput_On_HinCd_Clear(WW_SpdDan)    '品名、他関連処理をクリア
                        End If
                    Else
                        '入力された値がLotNoと異なる場合

                        If m_MeisaiInput_LotNo.LOT_RENBAN <> 0 Then
                            ' A lot that already has a serial is searched with its own stored
                            ' sizes; otherwise the row's material sizes read earlier are used. Any
                            ' message GetLotRenban puts in WW_Msg is shown by the Finally block.
                            WW_CNT = GetLotRenban(WW_SpdDan, WW_TextStr, m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, m_MeisaiInput_LotNo, WW_Msg)
                        Else
                            WW_CNT = GetLotRenban(WW_SpdDan, WW_TextStr, WW_S_SIZ1, WW_S_SIZ2, WW_S_SIZ3, WW_S_SIZ4, m_MeisaiInput_LotNo, WW_Msg)
                        End If

                        ' 0 from GetLotRenban is treated as success. m_MeisaiInput_LotNo, which
                        ' was passed to it, is then read for the item code searched next.
                        If WW_CNT = 0 Then
                            WW_CNT = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                            If WW_CNT = 0 Then
                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                '品番
                                With m_SpdInfo.Fld(3)
                                    Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Hin.HIN_CD, False)
                                End With
                                Call SpdInput_On_HinCd_Input(WW_SpdDan, m_MeisaiInput_Hin)      '品名、他関連処理

                                ' Read again for the same reason as in the unchanged-LotNo branch,
                                ' because SpdInput_On_HinCd_Input has just run.
                                With m_SpdInfo.Fld(27)
                                    WW_GTANKA_KBN_KOU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(15)
                                    WW_GTANKA_KBN_ZAI = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(39)
                                    WW_GTANKA_KBN_NYU = SpdComm.GetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(67)
                                    WW_TANSURI = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(68)
                                    WW_TANJUR1 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(11)
                                    WW_TANJUR = SpdComm.GetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu)
                                End With
                                With m_SpdInfo.Fld(69)
                                    WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmJurKeiFl)
                                End With
                                With m_SpdInfo.Fld(63)
                                    WW_LOT_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu), FKDef.genmLotFl)
                                End With

                            Else
                                ' The lot was found but its item was not. The lot stays cached
                                ' while the item code and its dependent cells are cleared.
                                m_MeisaiInput_Hin.Initialize()
                                With m_SpdInfo.Fld(3)
                                    Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                                End With
                                Call SpdInput_On_HinCd_Clear(WW_SpdDan)    '品名、他関連処理をクリア
                            End If
                        Else
                            ' The lot was not found. The editor is emptied and marked unmodified,
                            ' lot and item are reset, and WW_TextStr becomes empty, so the write
                            ' to field 1 below clears the LotNo cell too.
                            DirectCast(m_curEditor, Ctl_GcColorText).Text = ""
                            DirectCast(m_curEditor, Ctl_GcColorText).Modified = False
                            m_MeisaiInput_LotNo.Initialize()           'Lot情報クリア
                            WW_TextStr = ""
                            m_MeisaiInput_Hin.Initialize()
                            With m_SpdInfo.Fld(3)
                                Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", False)
                            End With
                            Call SpdInput_On_HinCd_Clear(WW_SpdDan)    '品名、他関連処理をクリア

                        End If
                    End If
                    ' Starts False before the three price writes below.
                    WW_updTANKA = False
                    ' Field 1 gets the final text with False as the last argument. For this case
                    ' the change flag comes only from the serial write to field 2, so the total
                    ' refresh at the end depends on whether the serial cell changed.
                    With m_SpdInfo.Fld(1)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, False)
                    End With

                    ' A lot with serial 0 blanks the serial cell and skips every lot-driven value.
                    ' The block below runs only for a lot that has a serial.
                    If m_MeisaiInput_LotNo.LOT_RENBAN = 0 Then
                        With m_SpdInfo.Fld(2)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, "", WW_ChangeFlg)
                        End With
                    Else
                        Dim WW_TANSIZ1 As Decimal '単位寸法計算用
                        Dim WW_TANSIZ2 As Decimal '単位寸法計算用
                        Dim WW_TANSIZ3 As Decimal '単位寸法計算用

                        With m_SpdInfo.Fld(2)
                            Call SpdComm.SetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.LOT_RENBAN, WW_ChangeFlg)
                        End With

                        ' These are the lot's two cost prices. Which one each line receives
                        ' depends on that line's price class below.
                        WW_ZAITANKA = m_MeisaiInput_LotNo.LOT_SUR_GENTANKA
                        WW_JURTANKA = m_MeisaiInput_LotNo.LOT_JUR_GENTANKA

                        '寸法1
                        With m_SpdInfo.Fld(7)
                            ' Sizes 1 to 4, and then the warehouse code and name, are copied from
                            ' the lot onto the ZaiLine cells, replacing what the row held.
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_1, True)
                        End With
                        '寸法2
                        With m_SpdInfo.Fld(8)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_2, True)
                        End With
                        '寸法3
                        With m_SpdInfo.Fld(9)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_3, True)
                        End With
                        '寸法4
                        With m_SpdInfo.Fld(10)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_4, True)
                        End With

                        '倉庫
                        With m_SpdInfo.Fld(5)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SOUKO_CD, True)
                        End With
                        With m_SpdInfo.Fld(6)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.SOUKO_RM, True)
                        End With

                        '単位寸法
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine, False)

                        '使用数量再計算
                        WW_TANSIZ1 = 0
                        ' The three unit sizes start at 0. Unless AutoCalc_TaniJur supplies them,
                        ' the coil weights below fall into the zero guards and become 0.
                        WW_TANSIZ2 = 0
                        WW_TANSIZ3 = 0

                        ' Receives the lot's sizes together with the row's unit quantity, unit
                        ' weight, serial and flags. Afterwards WW_TANJUR is written to field 11 as
                        ' the ZaiLine unit weight, and WW_TANSIZ1 to 3 feed the coil scaling.
                        Call AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, WW_TANSURI, WW_TANJUR1, m_MeisaiInput_LotNo.LOT_RENBAN, WW_JUR_KEI_FL, WW_LOT_FL, WW_TANJUR, WW_TANSIZ1, WW_TANSIZ2, WW_TANSIZ3)

                        '在庫　単位重量
                        With m_SpdInfo.Fld(11)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TANJUR, True)
                        End With
                        ' The ZaiLine unit weight is written first, and only then does
                        ' SpdInput_On_TaniJur run for that line.
                        Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)

                        '工程　単位重量
                        If WW_JUR_KEI_FL = FKDef.genmJurKeiFl.Coil Then
                            ' Guards the two divisors. A zero in either one gives 0 rather than a
                            ' division error; a zero TANSIZ3 gives 0 through the multiplication.
                            If WW_TANSIZ2 = 0 Or WW_TANSIZ1 = 0 Then
                                WW_KOU_TANJUR = 0 '処理なし
                            Else
                                ' Multiplies the KouLine size by TANSIZ3, divides by TANSIZ2 and
                                ' then by TANSIZ1, and passes the result to COM07_MarumeEx with 3
                                ' and True. Example: size 1000, TANSIZ3 50, TANSIZ2 10 and TANSIZ1
                                ' 2 give 1000 × 50 / 10 / 2 = 2500.
                                WW_KOU_TANJUR = Com07.COM07_MarumeEx(((((WW_SIZ_KOU * WW_TANSIZ3) / WW_TANSIZ2)) / WW_TANSIZ1), 3, True)
                            End If

                            With m_SpdInfo.Fld(24)
                                Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_KOU_TANJUR, True)
                            End With
                            Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)

                            '入庫　単位重量
                            If WW_TANSIZ2 = 0 Or WW_TANSIZ1 = 0 Then
                                WW_NYU_TANJUR = 0 '処理なし
                            Else
                                ' Same formula as for KouLine, using the NyuLine size read from
                                ' field 33.
                                WW_NYU_TANJUR = Com07.COM07_MarumeEx(((((WW_SIZ_NYU * WW_TANSIZ3) / WW_TANSIZ2)) / WW_TANSIZ1), 3, True)
                            End If

                            With m_SpdInfo.Fld(36)
                                Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_NYU_TANJUR, True)
                            End With
                            Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                        End If

                        '単価設定

                        '工程単価
                        If WW_GTANKA_KBN_KOU = "P" Then
                            WW_TANKA = WW_ZAITANKA
                        Else
                            WW_TANKA = WW_JURTANKA
                        End If

                        With m_SpdInfo.Fld(28)
                            ' A line's price routine runs only when its own price write leaves
                            ' WW_updTANKA True.
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TANKA, WW_updTANKA)
                        End With
                        If WW_updTANKA = True Then
                            Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                        End If

                        '在庫単価
                        If WW_GTANKA_KBN_ZAI = "P" Then
                            WW_TANKA = WW_ZAITANKA
                        Else
                            WW_TANKA = WW_JURTANKA
                        End If

                        With m_SpdInfo.Fld(16)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TANKA, WW_updTANKA)
                        End With
                        If WW_updTANKA = True Then
                            Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                        End If

                        '入庫単価
                        If WW_GTANKA_KBN_NYU = "P" Then
                            WW_TANKA = WW_ZAITANKA
                        Else
                            WW_TANKA = WW_JURTANKA
                        End If

                        With m_SpdInfo.Fld(40)
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TANKA, WW_updTANKA)
                        End With
                        If WW_updTANKA = True Then
                            Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                        End If

                        '規格
                        With m_SpdInfo.Fld(42)
                            ' The lot's KIKAKU is written to field 42 after all the weights and
                            ' prices.
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_LotNo.KIKAKU, True)
                        End With

                    End If

                    '//--------　工程数　--------
                Case 12
                    ' Fields 12, 25, 13 and 37 hold counts. On change, field 12 recomputes through
                    ' SpdInput_On_KouseiInsu, and the others through SpdInput_On_Insu for KouLine,
                    ' ZaiLine and NyuLine respectively.
                    With m_SpdInfo.Fld(12)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_KouseiInsu(WW_SpdDan)
                    End If

                Case 25
                    With m_SpdInfo.Fld(25)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Insu(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                    End If

                Case 13
                    With m_SpdInfo.Fld(13)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Insu(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                    End If

                Case 37
                    With m_SpdInfo.Fld(37)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Insu(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                    End If

                Case 45
                    ' The text passes through Com06_StrCut with 4, "L" and False and is trimmed
                    ' before the write, so the cell and its change test both use the result.
                    WW_TextStr = Com06.Com06_StrCut(WW_TextStr, 4, "L", False).Trim()
                    With m_SpdInfo.Fld(45)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With

                Case 26
                    ' Fields 26, 14 and 38 recompute through SpdInput_On_Jur for KouLine, ZaiLine
                    ' and NyuLine respectively when they change.
                    With m_SpdInfo.Fld(26)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Jur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                    End If

                Case 14
                    With m_SpdInfo.Fld(14)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Jur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                    End If

                Case 38
                    With m_SpdInfo.Fld(38)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    '単位計算ロジック
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Jur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                    End If

                    '//--------　価格計算区分　--------
                Case 27
                    ' Price class fields 27, 15 and 39 are written as text. On change,
                    ' SpdInput_On_GTankaKbn recomputes the matching line.
                    With m_SpdInfo.Fld(27)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_GTankaKbn(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                    End If

                Case 15
                    With m_SpdInfo.Fld(15)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_GTankaKbn(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                    End If

                Case 39
                    With m_SpdInfo.Fld(39)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_GTankaKbn(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                    End If

                    '//--------　単価　--------
                Case 28
                    ' Price fields 28, 16 and 40 recompute through SpdInput_On_Tanka for their own
                    ' line when they change.
                    With m_SpdInfo.Fld(28)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                    End If

                Case 16
                    With m_SpdInfo.Fld(16)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                    End If

                Case 40
                    With m_SpdInfo.Fld(40)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Tanka(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                    End If

                Case 29
                    ' Fields 29, 17 and 41 are only written, with no follow-up here. A change
                    ' still enables the update button and refreshes totals at the end.
                    With m_SpdInfo.Fld(29)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With

                Case 17
                    With m_SpdInfo.Fld(17)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With

                Case 41
                    With m_SpdInfo.Fld(41)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With

                    '//--------　仕入先　--------
                Case 44
                    ' The supplier code comes from m_MeisaiInput_Sirsk, not from the editor text,
                    ' and goes to field 51. The editor's own field 44 receives the supplier name
                    ' only when the code cell changed.
                    With m_SpdInfo.Fld(51)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Sirsk.SIRSK_CD, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        With m_SpdInfo.Fld(44)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                        End With
                    End If

                    '//--------　品種　--------
                Case 46
                    With m_SpdInfo.Fld(49)
                        ' OIndex picks the entry in m_Hinsyu. Its code goes to field 49, and on
                        ' change its name goes to 46 and HIN_SYU_BNR goes to 50 as an integer. For
                        ' an editable combo OIndex stays 0, so the first entry is used.
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_Hinsyu(OIndex).HIN_SYU_CD, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        With m_SpdInfo.Fld(46)
                            Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, m_Hinsyu(OIndex).HIN_SYU_RM, False)
                        End With
                        With m_SpdInfo.Fld(50)
                            Call SpdComm.SetCellValue_Integer(spd1_Main, WW_SpdDan + .Dan, .Retu, CInt(m_Hinsyu(OIndex).HIN_SYU_BNR), False)
                        End With
                    End If

                    '//--------　寸法　--------
                Case 20
                    ' Size fields recompute through SpdInput_On_Sunpou: 20 to 23 for KouLine, 7 to
                    ' 10 for ZaiLine and 32 to 35 for NyuLine. Only the ZaiLine sizes pass True as
                    ' the third argument.
                    With m_SpdInfo.Fld(20)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine, False)
                    End If

                Case 21
                    With m_SpdInfo.Fld(21)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine, False)
                    End If

                Case 22
                    With m_SpdInfo.Fld(22)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine, False)
                    End If

                Case 23
                    With m_SpdInfo.Fld(23)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine, False)
                    End If

                Case 7
                    With m_SpdInfo.Fld(7)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine, True)
                    End If

                Case 8
                    With m_SpdInfo.Fld(8)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine, True)
                    End If

                Case 9
                    With m_SpdInfo.Fld(9)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine, True)
                    End If

                Case 10
                    With m_SpdInfo.Fld(10)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine, True)
                    End If

                Case 32
                    With m_SpdInfo.Fld(32)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine, False)
                    End If

                Case 33
                    With m_SpdInfo.Fld(33)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine, False)
                    End If

                Case 34
                    With m_SpdInfo.Fld(34)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine, False)
                    End If

                Case 35
                    With m_SpdInfo.Fld(35)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_Sunpou(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine, False)
                    End If

                    '//--------　単位重量　--------
                Case 24
                    ' Unit weight fields 24, 11 and 36 recompute through SpdInput_On_TaniJur for
                    ' KouLine, ZaiLine and NyuLine respectively.
                    With m_SpdInfo.Fld(24)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.KouLine)
                    End If

                Case 11
                    With m_SpdInfo.Fld(11)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.ZaiLine)
                    End If

                Case 36
                    With m_SpdInfo.Fld(36)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_Value, WW_ChangeFlg)
                    End With
                    If WW_ChangeFlg Then
                        Call SpdInput_On_TaniJur(WW_SpdDan, FRM_D61_001.enmSpdOneMeisaiKbn.NyuLine)
                    End If

                Case 4, 42, 43
                    ' Fields 4, 42 and 43 are plain text, written through the Tag's own field
                    ' index with no follow-up.
                    With m_SpdInfo.Fld(WW_Dan)
                        Call SpdComm.SetCellValue_String(spd1_Main, WW_SpdDan + .Dan, .Retu, WW_TextStr, WW_ChangeFlg)
                    End With

                Case Else
                    ' A numeric Tag that matches no case is reported the same way as a non-numeric
                    ' one.
                    WW_Msg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                             & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Try
            End Select

            '
            '値が更新されたなら、再計算
            '
            If WW_ChangeFlg Then
                ' Any reported cell change enables the update button and refreshes the totals,
                ' passing -1 to RefreshTotal.
                Call ChangeKosinBtnStateToCanUse()
                Call RefreshTotal(-1)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds the form's type and
            ' the method name after the exception text.
            Dim WW_Frame As StackFrame = New StackTrace().GetFrame(0)
            WW_Msg = ex.Message & vbCrLf & vbCrLf & WW_Frame.GetMethod.ReflectedType.ToString & vbCrLf & WW_Frame.GetMethod.Name
        Finally
            ' Runs on every exit, including Exit Sub and Exit Try. Any non-empty WW_Msg is shown
            ' with C_GAMEN_NAME as the caption.
            If WW_Msg <> "" Then
                MessageBox.Show(WW_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
