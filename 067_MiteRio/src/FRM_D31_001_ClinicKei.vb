' Commits the value typed into a floating editor control back into the cells of the record being
' edited in spd1_Main, and then runs the dependent recalculation for that field. A record spans
' m_SpdInfo.DanSuu sheet rows, and each field is addressed by its Dan row offset from the record's
' first row and its Retu column. CellUpdateFromEditor is driven by m_curEditor and m_curRow, and
' its Tag-based item index selects which field and follow-up routine apply.
' SearchHMeiSeq_In_SpdRows looks for another record that holds the same two key values.
' ProcessDialogKey sends Tab out of editor controls through Com09 instead of the form's default
' focus order.
Option Explicit On
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Imports Microsoft.WindowsAzure.Storage.Table


Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '-------------------------------------------------------------------------------
    '   定数・変数宣言
    '-------------------------------------------------------------------------------

    '■受注明細読み込み後


    '■受注明細行　セット情報(受注情報よりコピーされる)

    '-------------------------------------------------------------------------------
    '   Ctl_GcColorText、Ctl_GcColorNum、Ctl_GcColorCombo、Ctl_GcColorDateの
    '　　変更をスプレッドのセルに反映する。
    '　　（スプレッドのCellValidatingは上記│エディタの反映の後に動作する）
    '   ※PI_NewFocusCtlはボタンを押した場合など、UpdateCheckが正しく動作するように
    '　　PI_Newに次にFocusがあたるコントロールが入る。
    '-------------------------------------------------------------------------------
    Private Sub CellUpdateFromEditor(Optional PI_NewFocusCtl As System.Windows.Forms.Control = Nothing)
        ' Every failure path only sets this text and leaves through Exit Try or the Catch block,
        ' and the Finally block shows it in a single message box, so at most one dialog appears
        ' per call.
        Dim LW_ErrSyori As String = ""

        ' The value -1 means "no item index". It stays -1 when the editor's Tag is not numeric,
        ' and the method then ends with an error message.
        Dim LW_ItemIdx As Integer = -1
        Dim LW_Row As Integer

        ' These hold a snapshot of the editor. Only the fields that match the editor's type are
        ' filled, and the rest keep their defaults (empty text, 0, index 0). Those defaults are
        ' what a case writes if its item index belongs to a different editor type.
        Dim LW_EditModified As Boolean = False
        Dim LW_EditText As String = ""
        Dim LW_EditValue_Num As Decimal = 0
        Dim LW_COMBO_SelectedIndex As Integer = 0
        Dim LW_COMBO_SelectedItemTag As String = ""
        Dim LW_COMBO_SelectedItemText As String = ""

        Dim LW_HDenKbn As String
        ' The follow-up steps after a cell write run only when this is True after the write. Cases
        ' 1 and 35 set it directly, and other cases pass it as the last argument of the SpdComm
        ' setter. At the end it decides whether the update button is enabled.
        Dim LW_SpdReflect As Boolean = False

        Try
            ' With no active editor there is nothing to commit, so the method returns without a
            ' message.
            If m_curEditor Is Nothing Then Exit Try

            ' 編集が終わっていても、まだスプレッドの更新をしておらず、クリックイベントが発生する
            ' 可能性ある場合は、ここでフォーカスをボタンに移動しておく。
            Me.ActiveControl = btnF12
            ' When a caller passes the control that is about to receive focus (for example a
            ' clicked button), focus goes there rather than back to the editor.
            If PI_NewFocusCtl Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            ' 現在行取得
            LW_Row = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' Idx取得
            If IsNumeric(m_curEditor.Tag) Then
                ' The editor's Tag carries the item index used by the Select Case below. The base
                ' row computed just above rounds m_curRow down to the record's first row: with
                ' DanSuu 3 and m_curRow 7, 7 Mod 3 = 1, so the base is 6, and each cell is read or
                ' written at base + Fld(n).Dan.
                LW_ItemIdx = CInt(m_curEditor.Tag)
            End If
            If LW_ItemIdx = -1 Then
                ' The raw Tag value is included so the unmatched value can be identified.
                LW_ErrSyori = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                              "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Try
            End If

            '-----------------------------------------------------------------------
            '   エディットコントロール初期値取得
            '-----------------------------------------------------------------------
            Select Case TypeName(m_curEditor)
                ' TypeName gives the runtime class name, so the match is by exact class name. A
                ' control of any other class leaves Modified False, and the method ends without
                ' writing.
                Case "Ctl_GcColorText" ' TextBox
                    With CType(m_curEditor, Ctl_GcColorText)
                        LW_EditModified = CType(m_curEditor, Ctl_GcColorText).Modified
                        LW_EditText = Trim(.Text)
                    End With
                Case "Ctl_GcColorNum"
                    With CType(m_curEditor, Ctl_GcColorNum)
                        LW_EditModified = CType(m_curEditor, Ctl_GcColorNum).Modified
                        LW_EditValue_Num = .Value
                    End With
                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        LW_EditModified = CType(m_curEditor, Ctl_GcColorDate).Modified
                        ' A date editor with no value leaves the text empty, so an empty string is
                        ' written to the cell rather than whatever the control displays.
                        If .Value IsNot Nothing Then
                            LW_EditText = Trim(.Text)
                        End If
                    End With

                Case "Ctl_GcColorCombo" ' コンボボックス
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        LW_EditModified = CType(m_curEditor, Ctl_GcColorCombo).Modified
                        ' In DropDownList mode the selected item's Tag (stored as a code) and Text
                        ' (shown in the sheet) are both captured. In other modes only the trimmed
                        ' typed text is used.
                        If .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList Then
                            LW_COMBO_SelectedIndex = .SelectedIndex
                            LW_COMBO_SelectedItemTag = .SelectedItem.Tag
                            LW_COMBO_SelectedItemText = .SelectedItem.Text
                        Else
                            LW_EditText = Trim(.Text)
                        End If
                    End With
            End Select

            ' 編集された内容があるか？
            If LW_EditModified = False Then
                ' When the editor reports no modification, no cell is written and the update
                ' button state is left as it is.
                Exit Try
            End If

            '-----------------------------------------------------------------------
            '   ヘッダー情報取得
            '       仮取得である。
            '       スプレッド入力中に編集グループヘッダーが入り、そのMEI_KBNが
            '       変わる場合もある。
            '-----------------------------------------------------------------------
            Dim LP_H_DataNo As Integer
            Dim LP_HperiodFrom As String

            ' Header values are read from the record's current cells before the edit is applied,
            ' so they reflect the sheet and not the editor.
            With m_SpdInfo.Fld(41)
                LP_H_DataNo = SpdComm.GetCellValue_Integer(spd1_Main, LW_Row + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(48)
                LW_HDenKbn = SpdComm.GetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu)
            End With
            ' 返品伝区分Idx取得
            FK07.FK07_GetDenkuIdx(m_DenkuSir, LW_HDenKbn)

            With m_SpdInfo.Fld(25)
                LP_HperiodFrom = SpdComm.GetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu)
            End With

            '-----------------------------------------------------------------------
            '   変更されたスプレッド項目に対応する処理
            '-----------------------------------------------------------------------
            Select Case LW_ItemIdx
                Case 1
                    LW_SpdReflect = True
                    ' The flag is forced True so the update button is enabled. An HMEI_SEQ of 0 in
                    ' m_MeisaiInput_HLineNo selects the clearing path; any other value writes the
                    ' held line data into the record.
                    If m_MeisaiInput_HLineNo.HMEI_SEQ = 0 Then
                        Call SpdInput_On_HLineNo_Clear(LW_Row, True)
                    Else
                        Call SpdInput_On_HLineNo_Input(LW_Row, m_MeisaiInput_HLineNo, True)
                    End If
                    ' 合計金額の更新前にすべて終わらせておくため、
                    ' ここでメッセージループを回す
                    Application.DoEvents()

                Case 3 ' 伝区
                    ' The combo Tag goes into Fld(48) and the display text into Fld(3). The second
                    ' write passes False, so only the first write can affect the flag.
                    With m_SpdInfo.Fld(48)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_COMBO_SelectedItemTag, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        With m_SpdInfo.Fld(3)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_COMBO_SelectedItemText, False)
                        End With
                        ' 伝区分に対する機能制御
                        Call SpdInput_On_Denku(LW_Row, True)
                    End If
                ' An empty code resets m_MeisaiInput_Hin. A code equal to the one already held
                ' skips the search, so confirming the same code again does not reload it. A search
                ' return of 0 takes FK02.gusrFK02_Hin as the item. Any other return empties the
                ' editor, resets its Modified flag and blanks the text that is written.
                Case 4 ' 品目コード
                    ' 品目検索
                    If LW_EditText = "" Then
                        m_MeisaiInput_Hin.Initialize()
                    ElseIf LW_EditText <> m_MeisaiInput_Hin.HIN_CD Then
                        ' 品目検索
                        If FK02.FK02_Search_Hin(LW_EditText, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                        Else
                            ' 品目が見つからない場合、エディットをクリアする。
                            With CType(m_curEditor, Ctl_GcColorText)
                                .Text = ""
                                .Modified = False
                            End With
                            m_MeisaiInput_Hin.Initialize()
                            LW_EditText = ""
                        End If
                    End If

                    ' After a failed search LW_EditText is empty, so the cell is blanked and the
                    ' clearing path below runs instead of the input path.
                    With m_SpdInfo.Fld(4)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_EditText, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        If LW_EditText = "" Then
                            Call SpdInput_On_HinCd_Clear(LW_Row, True)
                        Else
                            Call SpdInput_On_HinCd_Input(LW_Row, m_MeisaiInput_Hin, True)
                        End If
                        ' 合計金額の更新前にすべて終わらせておくため、
                        ' ここでメッセージループを回す
                        Application.DoEvents()
                    End If

                Case 22 ' 倉庫CD
                    ' The lookup runs only while no warehouse code is held yet. Its search text
                    ' comes from txtEditorStr_Nm, and the code and name are copied from
                    ' FK02.gusrFK02_Souko.
                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                    End If
                    With m_SpdInfo.Fld(22)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        ' After the warehouse code changes, Fld(23) receives the warehouse name,
                        ' and Fld(24) (edited in case 24) and Fld(25) are emptied. The cell state
                        ' of the whole record is then recomputed.
                        With m_SpdInfo.Fld(23)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        End With
                        With m_SpdInfo.Fld(24)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, "", False)
                        End With
                        With m_SpdInfo.Fld(25)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, "", False)
                        End With
                        ' セルの状態を設定
                        Call SpdSetCellState_OneLine(LW_Row)
                    End If

                Case 24
                    With m_SpdInfo.Fld(24)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_EditText, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        ' The lot follow-up receives only the row and no flag argument, unlike the
                        ' other follow-up routines here.
                        Call SpdInput_On_LotNo(LW_Row)

                    End If
                Case 20
                    With m_SpdInfo.Fld(20)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Insu(LW_Row, True)
                    End If
                Case 27
                    ' The text is passed through Com06.Com06_StrCut with 4 and "L" and trimmed
                    ' again before it is stored, and no follow-up routine runs for this field.
                    LW_EditText = Com06.Com06_StrCut(LW_EditText, 4, "L", False).Trim
                    With m_SpdInfo.Fld(27)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_EditText, LW_SpdReflect)
                    End With

                Case 21
                    With m_SpdInfo.Fld(21)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Jur(LW_Row, True)
                    End If
                Case 29
                    With m_SpdInfo.Fld(29)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                ' The numeric value is stored with no follow-up routine.
                Case 26
                    With m_SpdInfo.Fld(26)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_EditText, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_GTankaKbn(LW_Row, True, True)
                    End If
                Case 31
                    With m_SpdInfo.Fld(31)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Tanka(LW_Row, True)
                    End If
                Case 32
                    With m_SpdInfo.Fld(32)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        ' When m_SirNew.DEN_NO equals 999999999, the grand total is rebuilt
                        ' directly by summing Fld(32) of every record, reading one cell per DanSuu
                        ' step. For example, records holding 100, 250 and 0 show 350 in
                        ' lblGokeiKin. Otherwise SpdInput_On_Kin handles the amount.
                        If m_SirNew.DEN_NO = 999999999 Then
                            Dim WW_Total As Decimal = 0
                            ' 個別の金額を計算する場合
                            ' 全体の金額を計算
                            With m_SpdInfo
                                For LW_Row = 0 To spd1_Main.RowCount - 1 Step .DanSuu
                                    WW_Total += SpdComm.GetCellValue_Decimal(spd1_Main, LW_Row + .Fld(32).Dan, .Fld(32).Retu)
                                Next
                            End With
                            Call SetNumericLabelText(lblGokeiKin, WW_Total, "")
                        Else
                            Call SpdInput_On_Kin(LW_Row, True)
                        End If
                    End If

                ' All four values come from m_MeisaiInput_JLineNo, not from the editor. They are
                ' written with False, and the flag is then set True by hand.
                Case 35 ' 受注番号
                    With m_SpdInfo.Fld(46)
                        Call SpdComm.SetCellValue_Integer(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_JLineNo.JDATA_NO, False)
                    End With
                    With m_SpdInfo.Fld(35)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_JLineNo.JYU_NO, False)
                    End With
                    With m_SpdInfo.Fld(47)
                        Call SpdComm.SetCellValue_Integer(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_JLineNo.JMEI_SEQ, False)
                    End With
                    With m_SpdInfo.Fld(36)
                        Call SpdComm.SetCellValue_Integer(spd1_Main, LW_Row + .Dan, .Retu, m_MeisaiInput_JLineNo.LINE_NO, False)
                    End With

                    LW_SpdReflect = True ' 受注項目のEditorは受注番号のみなので。

                Case 38 ' 品種CD
                    ' The combo's SelectedIndex is used directly as an index into m_Hinsyu, so the
                    ' combo list must be in the same order as m_Hinsyu. The code goes to Fld(53),
                    ' the name to Fld(38) and HIN_SYU_BNR to Fld(54).
                    With m_SpdInfo.Fld(53)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, m_Hinsyu(LW_COMBO_SelectedIndex).HIN_SYU_CD, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        With m_SpdInfo.Fld(38)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, m_Hinsyu(LW_COMBO_SelectedIndex).HIN_SYU_RM, False)
                        End With
                        With m_SpdInfo.Fld(54)
                            Call SpdComm.SetCellValue_Integer(spd1_Main, LW_Row + .Dan, .Retu, m_Hinsyu(LW_COMBO_SelectedIndex).HIN_SYU_BNR, False)
                        End With
                    End If
                ' Items 7, 10 and 13 call SpdInput_On_Sunpou with False as the last argument,
                ' while item 16 passes True.
                Case 7 ' 寸法
                    With m_SpdInfo.Fld(7)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Sunpou(LW_Row, True, False)
                    End If
                Case 10 ' 寸法
                    With m_SpdInfo.Fld(10)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Sunpou(LW_Row, True, False)
                    End If
                Case 13 ' 寸法
                    With m_SpdInfo.Fld(13)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Sunpou(LW_Row, True, False)
                    End If
                Case 16
                    With m_SpdInfo.Fld(16)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_Sunpou(LW_Row, True, True)
                    End If
                ' Items 8, 9, 11, 12, 14, 15, 17 and 18 only store their numeric value, with no
                ' follow-up routine.
                Case 8
                    With m_SpdInfo.Fld(8)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 9
                    With m_SpdInfo.Fld(9)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 11
                    With m_SpdInfo.Fld(11)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 12
                    With m_SpdInfo.Fld(12)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 14
                    With m_SpdInfo.Fld(14)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 15
                    With m_SpdInfo.Fld(15)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 17
                    With m_SpdInfo.Fld(17)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                Case 18
                    With m_SpdInfo.Fld(18)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With

                Case 19
                    With m_SpdInfo.Fld(19)
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, LW_Row + .Dan, .Retu, LW_EditValue_Num, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        Call SpdInput_On_TaniJur(LW_Row, True)
                    End If

                ' For these four items the item index equals the field index, so Fld(LW_ItemIdx)
                ' addresses the cell directly.
                Case 5, 6, 33, 34

                    With m_SpdInfo.Fld(LW_ItemIdx)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_EditText, LW_SpdReflect)
                    End With
                ' This follows the same pattern as item 3: the combo Tag goes into Fld(49), and
                ' the display text into Fld(39).
                Case 39 ' 課税CD
                    With m_SpdInfo.Fld(49)
                        Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_COMBO_SelectedItemTag, LW_SpdReflect)
                    End With
                    If LW_SpdReflect Then
                        With m_SpdInfo.Fld(39)
                            Call SpdComm.SetCellValue_String(spd1_Main, LW_Row + .Dan, .Retu, LW_COMBO_SelectedItemText, False)
                        End With
                        Call SpdInput_On_Kazei(LW_Row, True)
                    End If
                Case Else
                    ' An index that no case handles gets the same message as a non-numeric Tag.
                    LW_ErrSyori = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                                  "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Try
            End Select

            ' The update button is enabled only when a change actually reached the sheet.
            If LW_SpdReflect = True Then
                Call ChangeKosinBtnStateToCanUse() 'ボタン変更
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this method
            ' and its declaring type, not the place where the exception was raised.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LW_ErrSyori = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod.Name()
        Finally
            If LW_ErrSyori <> "" Then
                MessageBox.Show(LW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    '   処理No'RowReflectDispHead'で読み込んだHMEI_SEQを元にスプレッドの
    '   仕入データを検索する
    '   
    '   説明
    '       仕入データからの抽出で使用。
    '   
    '　　In:　PI_HDataNo
    '　　In:　PI_HMeiSeq
    '　　In:　PI_JogaiFirstRow
    '　　Ret: 15 = Not Found
    '-------------------------------------------------------------------------------
    Private Function SearchHMeiSeq_In_SpdRows(ByVal PI_HDataNo As Integer, _
                                              ByVal PI_HMeiSeq As Integer, _
                                              ByVal PI_JogaiFirstRow As Integer
                                              ) As Integer
        ' Each record's first row is checked: the record matches when Fld(41) equals PI_HDataNo
        ' and Fld(43) equals PI_HMeiSeq. The record that starts at PI_JogaiFirstRow is skipped, so
        ' a row can look for other records with its own keys. The result is 0 on the first match,
        ' and -255 remains only when an exception occurs.
        Dim LW_Row As Integer
        Dim WW_HDataNo As Integer
        Dim WW_HMeiSeq As Integer
        Dim LW_RtnCd As Integer = -255
        Dim LW_ErrSyori As String = ""
        Try
            Dim LP_Now_Row As Integer = spd1_Main.RowCount - 1

            ' When rows can be added, the last record is left out of the scan. For example, with
            ' RowCount 9, DanSuu 3 and RowAdd True, LP_Now_Row is 8 - 3 = 5 and the loop runs to 5
            ' - 3 + 1 = 3, so the records at rows 0 and 3 are checked and the record at row 6 is
            ' not.
            If m_GamenKyoka.RowAdd Then
                LP_Now_Row = LP_Now_Row - m_SpdInfo.DanSuu
            End If
            With m_SpdInfo
                For LW_Row = 0 To LP_Now_Row - .DanSuu + 1 Step .DanSuu
                    ' Only a record's first row is ever compared with PI_JogaiFirstRow, so a value
                    ' that is not a multiple of DanSuu excludes no record.
                    If LW_Row <> PI_JogaiFirstRow Then
                        WW_HDataNo = SpdComm.GetCellValue_Integer(spd1_Main, LW_Row + .Fld(41).Dan, .Fld(41).Retu)
                        WW_HMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, LW_Row + .Fld(43).Dan, .Fld(43).Retu)
                        If WW_HDataNo = PI_HDataNo And WW_HMeiSeq = PI_HMeiSeq Then
                            LW_RtnCd = 0
                            Exit Try
                        End If
                    End If
                Next
            End With
            ' ここに来る＝Not Found
            LW_RtnCd = 15
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            LW_ErrSyori = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod.Name()
        Finally
            If LW_ErrSyori <> "" Then
                MessageBox.Show(LW_ErrSyori, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' The result is 0 when a match is found, 15 when the scan finishes without one, and -255
        ' when the scan was cut short by an exception.
        Return LW_RtnCd

    End Function

    ''' <summary>
    ''' This applies only when the active control's name has "Editor" at characters 4 to 9; for
    ''' example, "txtEditorStr_Nm" gives "Editor" from Mid(name, 4, 6). Any other control keeps the
    ''' default dialog-key handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '   Tabキーの動作変更　
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            ' The comparison is with Keys.Tab exactly, so Tab combined with a modifier such as
            ' Shift does not match and falls through to the base handling.
            If keyData = Keys.Tab Then
                Call Com09.SetFocusToNextControl(Me, spd1, True, True, True)
                ' Returning True marks the key as handled, so the default Tab focus move does not
                ' also run after Com09 has moved focus.
                Return True
            End If
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function

End Class
