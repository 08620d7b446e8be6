' Writes the value from the floating editor over the detail spreadsheet spd1_Main back into the
' grid and drives keyboard movement between cells. CellUpdateFromEditor reads the current editor
' m_curEditor, picks the target field from the editor's Tag, writes it into the record's cell
' block and calls that field's SpdInput_On_* routine, then re-enables the update button.
' FncItiranKeyDown handles Enter, the arrow keys and the Ctrl row shortcuts: it commits, finds the
' next cell with SpdComm2.SearchNextCell, then hides the editor, moves the active cell and reopens
' the editor there. ProcessDialogKey routes Tab out of editor controls to Com09. All three share
' m_curEditor, m_curRow, m_curCol and the layout in m_SpdInfo.
Imports FarPoint.Win.Spread
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports GrapeCity.Win.Editors

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001


    '---<< 伝区一覧テーブルから使用分を抽出したもの >>

    '<< 注文明細情報レコード型 参照用 >>


    '''' <summary>
    '''' 該当のスプレッド項目を現在のエディタコントロールの内容に書き換えする。
    '''' </summary>
    '''' <param name="PI_NewFocusCtl">
    '''' エラー等で次に処理後にフォーカスを設定したいコントロール名(これを渡さない場合にはエラー時に現在のエディタコントールにフォーカスを戻す)
    '''' </param>
    '''' <remarks>
    '''' EditBase.ModifiedプロパティがTrueの時に実行
    '''' </remarks>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Dim mysErrMsg As String = ""            'エラーメッセージ表示用
        Dim myiTagNo As Integer = -1            'エディタコントールの[Tag]プロパティより取得する該当のスプレッド項目Idx
        Dim myiRow As Integer                   'スプレッドの該当行
        Dim myBtnModify As Boolean = False      'ボタンクリックでも情報更新を行うかの判定用
        Dim mystrInputWork_Str As String = ""   '編集中の文字列
        Dim myInputWork_dec As Decimal = 0      '編集中の数値
        Dim mystrCol_Value As String = ""       '該当のスプレッド項目の値(コードの場合にはコードがここに入る)
        Dim mystrCol_Text As String = ""        '該当のスプレッド項目の値がコードの場合であってもテキストがここに入る
        Dim mystrDenkuNo As String
        Dim myUpdFlg As Boolean = False         'スプレッドが更新された場合True/更新保留のままのときFalse

        Try
            If m_curEditor Is Nothing Then
                Exit Sub
            End If

            ' Focus goes to btnF12 before it goes to the editor or to PI_NewFocusCtl, so the
            ' editor loses focus once before its Text, Value and Modified are read below.
            Me.ActiveControl = btnF12             '一旦保険でここにフォーカスを与える
            If PI_NewFocusCtl Is Nothing = True Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            ' One record spans m_SpdInfo.DanSuu physical rows, so this rounds down to the record's
            ' first row, and each field's Dan is then added as a row offset. For example, with
            ' DanSuu = 3 and m_curRow = 7, 7 - (7 Mod 3) = 6.
            myiRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '該当のスプレッド項目Idxの取得
            If IsNumeric(m_curEditor.Tag) = True Then myiTagNo = CInt(m_curEditor.Tag)

            '該当のスプレッド項目Idx取得できない場合：エラー
            If myiTagNo = -1 Then
                mysErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" _
                              & vbCrLf & "m_curEditor.Tag = " & m_curEditor.Tag
                Exit Sub
            End If

            '-------------------------------------------------------------------------------------------------------------------------------
            '編集中の文字列/数値を保存し、編集前の文字列/数値を取得
            '-------------------------------------------------------------------------------------------------------------------------------
            '現在のコントロールに応じてモディファイを見る
            Select Case TypeName(m_curEditor)
                Case "Ctl_GcColorText"
                    With DirectCast(m_curEditor, Ctl_GcColorText)
                        myBtnModify = DirectCast(m_curEditor, GrapeCity.Win.Editors.EditBase).Modified

                        '編集中の文字列の取得
                        mystrInputWork_Str = Trim(.Text)
                    End With

                Case "Ctl_GcColorNum"
                    With DirectCast(m_curEditor, Ctl_GcColorNum)
                        myBtnModify = DirectCast(m_curEditor, GrapeCity.Win.Editors.EditBase).Modified

                        '編集中の数値の取得
                        myInputWork_dec = CType(.Value, Decimal)

                    End With
                Case "Ctl_GcColorDate"
                    With DirectCast(m_curEditor, Ctl_GcColorDate)
                        myBtnModify = DirectCast(m_curEditor, GrapeCity.Win.Editors.EditBase).Modified

                        '編集中の文字列の取得
                        If .Value Is Nothing Then

                        Else
                            mystrInputWork_Str = Trim(.Text)
                        End If

                    End With
                Case "Ctl_GcColorCombo"
                    With DirectCast(m_curEditor, Ctl_GcColorCombo)
                        myBtnModify = DirectCast(m_curEditor, GrapeCity.Win.Editors.EditBase).Modified

                        'コンボボックス表示(選択)
                        If .DropDownStyle = ComboBoxStyle.DropDownList = True Then
                            '編集中の文字列を取得しても仕方がないので、選択されている値/テキストを取得

                            mystrCol_Value = .SelectedItem.Tag
                            mystrCol_Text = .SelectedItem.Text
                        Else
                            '入力モード
                            mystrInputWork_Str = Trim(.Text)
                        End If
                    End With
            End Select

            ' An editor that was not changed exits with no message and no cell write, so moving
            ' through cells without typing leaves the grid as it is.
            If myBtnModify = False Then
                Exit Sub
            End If

            '----------------------------------------------------------------------------
            'コントロールの値が最終的に更新されている場合に機番伝区マスタから情報取得
            '----------------------------------------------------------------------------
            '編集中の機番からインデックスを取得
            mystrDenkuNo = SpdComm.GetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu)
            FK07.FK07_GetDenkuIdx(m_DenkuMac, mystrDenkuNo)

            'スプレッドの項目に対して更新
            Select Case myiTagNo

                ' The numeric value is stored as an Integer cell. SpdInput_On_Gno runs even when
                ' myUpdFlg comes back False, unlike the other fields.
                Case 5
                    '☆在庫入数(注意：この場合実行時には文字列の数字をVal変換しNUM型に返しているので、[mystrCol_Value]ではなく[myInputWork_dec]を設定する)
                    SpdComm.SetCellValue_Integer(spd1_Main, myiRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, myInputWork_dec, myUpdFlg)

                    SpdInput_On_Gno(myiRow, True)

                Case 1
                    '☆機名
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, mystrCol_Value, myUpdFlg)

                    ' The display text goes to Fld(1) and the Denku follow-up runs only when the
                    ' code cell really changed. The False passed here means this second write does
                    ' not report a change.
                    If myUpdFlg = True Then
                        '☆伝区
                        SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, mystrCol_Text, False)

                        SpdInput_On_Denku(myiRow, True)
                    End If

                ' There are three paths. Empty text clears the product record. Text equal to the
                ' HIN_CD already held keeps the record as it is. Any other text searches the
                ' product master.
                Case 4
                    '商品コード(クリア)
                    If mystrInputWork_Str = "" Then
                        m_MeisaiInput_Hin.Initialize()

                        '商品マスタより取得 
                    Else
                        If mystrInputWork_Str <> m_MeisaiInput_Hin.HIN_CD Then

                            'テキストから検索(注意内された引数[mystrText]は部分一致を考慮し検索文字列を[KEY_1]に設定し使われる
                            If FK02.FK02_Search_Hin(mystrInputWork_Str, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                                ' A result of zero from FK02_Search_Hin means a hit; the record is
                                ' then taken from FK02.gusrFK02_Hin.
                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                '検索対象なし
                            Else
                                'テキストをクリア
                                DirectCast(m_curEditor, Ctl_GcColorText).Text = ""
                                ' This cast assumes the editor for Tag 4 is a Ctl_GcColorText.
                                DirectCast(m_curEditor, GrapeCity.Win.Editors.EditBase).Modified = False

                                'レコード変数用構造体もクリア
                                m_MeisaiInput_Hin.Initialize()

                                '保持している商品コードを空に
                                mystrInputWork_Str = ""
                            End If
                        End If

                    End If

                    '☆商品コード
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, mystrInputWork_Str, myUpdFlg)

                    ' A new code fills the row's dependent cells from m_MeisaiInput_Hin, and an
                    ' empty code clears them. DoEvents then lets queued window messages run before
                    ' control returns to the key handler.
                    If myUpdFlg = True Then

                        If mystrInputWork_Str = "" Then
                            SpdInput_On_HinCd_Clear(myiRow, True)
                        Else
                            SpdInput_On_HinCd_Input(myiRow, m_MeisaiInput_Hin, True)
                        End If
                        Application.DoEvents()
                    End If

                ' This case does not use the editor's text. The code comes from
                ' m_MeisaiInput_Souko, and only when that code is blank is a lookup run by the
                ' text of txtEditorStr_Nm. Code and name are then copied from FK02.gusrFK02_Souko.
                Case 18

                    If m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim = "" Then
                        FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim, False, FK02.FK02Siyokbn.SiyoAll, "")
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD
                        m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM
                    End If

                    '☆倉庫コード
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, myUpdFlg)
                    ' A changed warehouse writes its name to Fld(19) and blanks Fld(2), which Tag
                    ' 2 uses for the lot number, and Fld(3). SpdSetCellState_OneLine then
                    ' recomputes which cells of this record can be edited.
                    If myUpdFlg = True Then
                        '☆倉庫名
                        SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, False)
                        SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, "", False)
                        SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, "", False)

                        'セルの書き込み可不行列変更
                        SpdSetCellState_OneLine(myiRow)

                    End If

                Case 2
                    '☆ロットNo
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, mystrInputWork_Str, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_LotNo(myiRow, True)
                    End If

                ' Tag 20 reuses the numeric value and follows up with SpdInput_On_Insu.
                Case 20
                    '☆重量
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_Insu(myiRow, True)
                    End If

                ' The text is passed through Com06.Com06_StrCut with 4 and "L" and trimmed before
                ' it is stored. No follow-up routine runs for this field.
                Case 23

                    mystrInputWork_Str = Com06.Com06_StrCut(mystrInputWork_Str, 4, "L", False).Trim
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, mystrInputWork_Str, myUpdFlg)

                ' SpdInput_On_Jur follows a change in Fld(21).
                Case 21

                    '☆重量
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, myInputWork_dec, myUpdFlg)

                    If myUpdFlg = True Then
                        SpdInput_On_Jur(myiRow, True)
                    End If

                ' The foreign currency flag is written as text, and SpdInput_On_GTankaKbn runs
                ' only when the cell changed.
                Case 22
                    '外貨区分
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, mystrInputWork_Str, myUpdFlg)
                    If myUpdFlg Then SpdInput_On_GTankaKbn(myiRow, True)


                ' The unit cost and cost fields (Tags 24 and 25) each have their own follow-up
                ' routine.
                Case 24
                    '原単価
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_GenTanka(myiRow, True)
                    End If

                Case 25
                    '原価
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_Genka(myiRow, True)
                    End If


                ' Tags 8, 11 and 14 all call SpdInput_On_Sunpou, so changing any one of the three
                ' sizes re-runs the same size handling.
                Case 8
                    'サイズ(縦)
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_Sunpou(myiRow, True)
                    End If

                Case 11
                    'サイズ(横)
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_Sunpou(myiRow, True)
                    End If

                Case 14
                    'サイズ(厚さ)
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, myInputWork_dec, myUpdFlg)
                    'サイズチェック
                    If myUpdFlg = True Then
                        SpdInput_On_Sunpou(myiRow, True)
                    End If

                ' Tags 9, 10, 12, 13, 15 and 16 store the numeric value only. Apart from the
                ' update button, nothing else is recalculated.
                Case 9
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, myInputWork_dec, myUpdFlg)

                Case 10
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, myInputWork_dec, myUpdFlg)

                Case 12
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, myInputWork_dec, myUpdFlg)

                Case 13
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, myInputWork_dec, myUpdFlg)

                Case 15
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, myInputWork_dec, myUpdFlg)

                Case 16
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, myInputWork_dec, myUpdFlg)

                ' This write goes to the field indexed by C_ZAIFIELD_COLS, not Fld(17), and
                ' SpdInput_On_TaniJur follows a change.
                Case 17
                    SpdComm.SetCellValue_Decimal(spd1_Main, myiRow + m_SpdInfo.Fld(C_ZAIFIELD_COLS).Dan, m_SpdInfo.Fld(C_ZAIFIELD_COLS).Retu, myInputWork_dec, myUpdFlg)
                    If myUpdFlg = True Then
                        SpdInput_On_TaniJur(myiRow, True)
                    End If

                ' These text fields use the Tag itself as the field index, so for them the Tag and
                ' the field number must match.
                Case 6, 7,
                     26
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(myiTagNo).Dan, m_SpdInfo.Fld(myiTagNo).Retu, mystrInputWork_Str, myUpdFlg)

                ' Nothing typed is used here. Four values are copied from m_MeisaiInput_JLineNo,
                ' which must already be filled, into Fld(49), 27, 50 and 28. myUpdFlg is forced
                ' True because each write passes False.
                Case 27

                    SpdComm.SetCellValue_Integer(spd1_Main, myiRow + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu, m_MeisaiInput_JLineNo.JDATA_NO, False)
                    SpdComm.SetCellValue_String(spd1_Main, myiRow + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, m_MeisaiInput_JLineNo.JYU_NO, False)
                    SpdComm.SetCellValue_Integer(spd1_Main, myiRow + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu, m_MeisaiInput_JLineNo.JMEI_SEQ, False)

                    SpdComm.SetCellValue_Integer(spd1_Main, myiRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, m_MeisaiInput_JLineNo.LINE_NO, False)
                    myUpdFlg = True

                ' A Tag that is numeric but has no case lands here and shows the same message as a
                ' missing Tag.
                Case Else
                    mysErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" _
                                      & vbCrLf & "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Sub

            End Select

            ' The update button is re-evaluated only after a write that changed a cell. Cancelled
            ' searches and unchanged values leave it alone.
            If myUpdFlg = True Then
                '更新ボタンの状態によってEnable/Disenableを切り替える
                ChangeKosinBtnStateToCanUse()
            End If


        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the exception text plus the class and
            ' method name. The Finally block shows it.
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)
            mysErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If mysErrMsg <> "" Then
                MessageBox.Show(mysErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' WinForms calls this while preprocessing navigation keys such as Tab, before the focused
    ''' control gets a KeyDown. This is why Tab from an editor can be caught here.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Characters 4 to 9 of the name must read "Editor", as in txtEditorStr_Nm. Tab from such
        ' an editor is consumed here and focus is moved by Com09. Every other key keeps the
        ' default handling.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = Keys.Tab Then
                Com09.SetFocusToNextControl(Me, DetailSpread, True, True, True)
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End If
        Return MyBase.ProcessDialogKey(keyData)
    End Function


    '------------------------------------------------------------------------------------------------
    '内部処理関数
    '------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' 入力のためのEnetr及び四方向への移動を行う。またその他のキー入力があった場合には対応する処理を行う<br></br>
    ''' イベント処理で他のオブジェクトでいうKeyDownイベント処理を行う関数。
    ''' </summary>
    ''' <param name="sender">元となった処理を実行したコントロール(GcColorTextBox)</param>
    ''' <param name="e">イベントパラメータ<br></br>
    ''' e.KeyCode:使用されたキーのキーコード<br></br>
    ''' Alt,Shift,Controlキーとの組み合わせ状態などもこの中に含まれる
    ''' </param>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean
        ' The next row and column are filled by SpdComm2.SearchNextCell. When it returns the
        ' current cell, there is nowhere to move.
        Dim myNextRow As Integer
        Dim myNextCol As Integer

        Dim mysErrMsg As String = ""            'エラーメッセージ表示用
        Dim myiTagNo As Integer = -1            'エディタコントールの[Tag]プロパティより取得する該当のスプレッド項目Idx


        ' The method returns e.Handled. It stays False whenever the key is left to the editor, for
        ' example for caret movement inside the text or when there is no cell to move to.
        Try

            'カスタムコントロール(検索窓)
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then

                '該当のスプレッド項目Idxの取得
                If IsNumeric(m_curEditor.Tag) = True Then myiTagNo = CInt(m_curEditor.Tag)

                '該当のスプレッド項目Idx取得できない場合：エラー
                If myiTagNo = -1 Then
                    mysErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" _
                                  & vbCrLf & "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Try
                End If

                '検索窓オン
                If myiTagNo = 4 Then
                    '何もしない
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.Down
                            Exit Try
                    End Select

                End If
            End If

            Select Case e.KeyCode
                ' Enter always commits first, even when no next editable cell exists. In that case
                ' the editor stays open on the same cell after the commit.
                Case Keys.Enter   'Tabと同様の行動＋データ反映
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        CellUpdateFromEditor()                  'エディタに入力している値をスプレッドに書き出す
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, myNextRow, myNextCol)       '値を書き出した後のスプレッドの次に開く場所を取得する

                        If myNextRow = m_curRow AndAlso myNextCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True
                        ' The order matters: the editor is hidden from the old cell, the grid's
                        ' active cell is moved, and the editor is then opened on the new cell.
                        ' Enter passes True as the last argument to ShowEditor, where the arrow
                        ' keys pass False.
                        HideEditor(True)                        'エディタを閉じる
                        spd1_Main.SetActiveCell(myNextRow, myNextCol)       'スプレッド上の次の場所へカーソル移動
                        ShowEditor(myNextRow, myNextCol, True, True)        'スプレッドの次の場所にあるセルにエディタを開く

                    End If

                ' Unlike Enter, the arrow keys do not call CellUpdateFromEditor themselves before
                ' moving.
                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Row 0 cannot move up, and the last row (RowCount - 1) cannot move down.
                        ' The key is then left unhandled.
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, myNextRow, myNextCol)


                        If myNextRow = m_curRow AndAlso myNextCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)                        'エディタを閉じたりするかもしれない為こっちでもやる
                        spd1_Main.SetActiveCell(myNextRow, myNextCol)
                        ShowEditor(myNextRow, myNextCol, True, False)        'スプレッドの次の場所にあるセルに


                    End If
                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            Exit Try
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, myNextRow, myNextCol)

                        If myNextRow = m_curRow AndAlso myNextCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(myNextRow, myNextCol)
                        ShowEditor(myNextRow, myNextCol, True, False)        'スプレッドの次の場所にあるセルに
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then
                            Exit Try
                        End If
                        '編集中のコントロールがテキストボックスの場合
                        If TypeOf (sender) Is GcTextBox Then
                            With DirectCast(sender, GcTextBox)
                                If DirectCast(sender, GrapeCity.Win.Editors.EditBase).ReadOnly OrElse DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionStart = 0 And DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionLength = 0 Then
                                    '読み取り専用状態 または 選択されている文字位置が先頭で選択されているテキスト長が０のとき＝カーソルのみの現在位置が最初の文字位置
                                    '処理を継続
                                Else
                                    Exit Try
                                End If
                            End With

                            '編集中のコントロールが数値表示の場合
                        ElseIf TypeOf (sender) Is GcNumber Then
                            With DirectCast(sender, GcNumber)
                                If .ReadOnly OrElse .SelectionStart = 0 And .SelectionLength = 0 Then
                                    'カーソルのみの現在位置が最初の文字位置
                                    '処理を継続
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, myNextRow, myNextCol)


                        If myNextRow = m_curRow AndAlso myNextCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(myNextRow, myNextCol)
                        ShowEditor(myNextRow, myNextCol, True, False)        'スプレッドの次の場所にあるセルに

                    End If
                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' The right edge is the last displayed column, ColCnt_Dsp - 1, not the
                        ' grid's full column count.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            Exit Try
                        End If

                        If TypeOf (sender) Is GcTextBox Then
                            With DirectCast(sender, GcTextBox)
                                ' Right moves only when the caret is at the end of the text with
                                ' no selection. For "123" the caret must be at 3 and the selection
                                ' length 0.
                                If .ReadOnly OrElse DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionStart = .Text.Length And DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionLength = 0 Then
                                    '読み取り専用状態 または 選択されている文字位置が最後で選択されているテキスト長が０のとき＝カーソルのみの現在位置が最後の文字位置
                                    '処理を継続
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf (sender) Is GcNumber Then
                            With DirectCast(sender, GcNumber)
                                If .ReadOnly OrElse DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionStart = .Text.Length And DirectCast(sender, GrapeCity.Win.Editors.EditBase).SelectionLength = 0 Then
                                    '読み取り専用状態 または 選択されている文字位置が最後で選択されているテキスト長が０のとき＝カーソルのみの現在位置が最後の文字位置
                                    '処理を継続
                                Else
                                    Exit Try
                                End If
                            End With
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, myNextRow, myNextCol)

                        If myNextRow = m_curRow AndAlso myNextCol = m_curCol Then
                            Exit Try
                        End If

                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(myNextRow, myNextCol)
                        ShowEditor(myNextRow, myNextCol, True, False)        'スプレッドの次の場所にあるセルに
                    End If

                Case Keys.I                             '行挿入メニュー
                    ' In the Ctrl shortcuts, e.Handled is set before any check, so the key is used
                    ' up even when the menu is disabled or ChangeMenuEnabled fails. A nonzero
                    ' result exits, and any message it leaves in mysErrMsg is shown by the Finally
                    ' block.
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, mysErrMsg) <> 0 Then
                            Exit Try
                        End If
                        ' ChangeMenuEnabled updates the menus' Enabled state for m_curRow first.
                        ' The Click handler is then called directly with Nothing as its EventArgs,
                        ' and only if its menu is still enabled.
                        If mnuRowIns.Enabled = True Then mnuRowIns_Click(mnuRowIns, Nothing)
                    End If
                Case Keys.U                             '行上移動メニュー
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, mysErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowUp.Enabled = True Then mnuRowUp_Click(mnuRowUp, Nothing)
                    End If
                Case Keys.D                             '行下移動メニュー
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, mysErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowDown.Enabled = True Then mnuRowDown_Click(mnuRowUp, Nothing)
                    End If
                Case Keys.F                             '行コピーメニュー
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, mysErrMsg) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowCopy.Enabled = True Then mnuRowCopy_Click(mnuRowCopy, Nothing)
                    End If
            End Select

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim sf As StackFrame = trace.GetFrame(0)
            mysErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Errors from the tag check, ChangeMenuEnabled or an exception are all shown in one
            ' message box, after the Try block has finished.
            If mysErrMsg <> "" Then
                MessageBox.Show(mysErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled

    End Function


End Class
