' Handles keystrokes and typed text in the floating editors (txtEditorStr_Nm for text,
' txtEditorNum for numbers) that edit cells of the spd1_Main grid. Each editor's Tag holds the
' index of the grid field it is editing, and that index selects the behaviour: lookup dialogs,
' clearing, copying from the record above, or limiting input. A picked value goes back to the grid
' through the editor with CellUpdateFromEditor. Any key left unhandled goes to FncItiranKeyDown.
' Errors and failed lookups are gathered into msg and shown once, from the Finally block.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    '画面状態

    '主キーに紐づく得意先情報

    '使用する共通グローバル変数

    '状態管理

    '仕入額計算用データ

    '単価検索用データ

    '初期入力の事業グループ

    '売上単価の検索画面用

    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown

        ' Collects the text to show the user, either an exception report or a lookup failure; the
        ' Finally block shows a message box only when this is not empty.
        Dim msg As String = ""

        ' First grid row of the current record, because one record spans DanSuu grid rows; with
        ' DanSuu 3 and m_curRow 7, lngRow is 7 - 7 Mod 3 = 6. Field cells are then found as lngRow
        ' plus each field's Dan offset, in column Retu.
        Dim lngRow As Integer
        ' Whether the cell behind the editor's field (Tag) can currently be edited; only the F1
        ' stock list and the Delete rule for field 9 use it.
        Dim blnEditable As Boolean = False

        Dim strSouko As String = ""
        Dim strSirsk As String = ""

        Try

            '********************************************************************************
            '行内に空の表がないかどうかを検索する
            '********************************************************************************

            'ターゲット行を設定する
            lngRow = Me.m_curRow - Me.m_curRow Mod Me.m_SpdInfo.DanSuu

            'テキスト変更状態を初期化する
            blnEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, lngRow + m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer)).Retu)

            'ファンクションキーが押下された時処理する
            Select Case e.KeyCode
                ' F1 only acts on field 9, and only for the entry codes checked below; other F1
                ' presses are left unhandled and reach FncItiranKeyDown.
                Case Keys.F1
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)


                        Case = 9

                            Dim strHikikomiKbn As String = ""
                            ' Field 46 of the same record holds the entry code that decides which
                            ' lookup applies; the numeric editor reads the same cell as its code.
                            strHikikomiKbn = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
                            If strHikikomiKbn = "510" Or strHikikomiKbn = "511" Or strHikikomiKbn = "520" Or strHikikomiKbn = "521" Then '仮伝仮在

                                ' Opens the stock list for this record, passing the editability so
                                ' the list can act on it; a non-normal result sets msg, which
                                ' Finally then shows. Exit Select leaves only the inner Select.
                                If ShowZaikoItiran(lngRow, blnEditable) <> C_NORMAL Then
                                    msg = "在庫一覧画面の表示に失敗しました"
                                    Exit Select
                                End If


                            End If

                    End Select

                Case Keys.F4
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        ' F4 on field 11 acts only when field 46 is "590"; for any other code the
                        ' key is not handled here.
                        Case = 11

                            Dim strHikikomiKbn As String = ""
                            strHikikomiKbn = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
                            If strHikikomiKbn = "590" Then '仮伝仮在

                                '適用マスタの検索画面
                                If FK02.FK02_Search_Tekiyou(Me.txtTekiCd.Text, True) = C_NORMAL Then

                                    'データが変わっていれば更新ボタンをONにする
                                    If Me.txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                                        ' The update button is enabled only when the picked code
                                        ' differs from the one already in txtTekiCd.
                                        ChangeKosinBtnStateToCanUse()
                                    End If

                                    Dim tp_Tek As FK02.gtypTekiyou_Rec = FK02.gusrFK02_Tekiyou
                                    ' The editor is refreshed from the cell first, then the cell
                                    ' gets the two picked name parts joined together.
                                    EditorUpdateFromCell()
                                    SpdComm.SetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 & FK02.gusrFK02_Tekiyou.TEKI_NM2, True)
                                End If

                                '次のコントロールにフォーカスを移す
                                '-----------------------------------------------------------
                                '修正時の処理
                                If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                                    ' Runs only for a plain F4 with no Ctrl, Alt or Shift, and
                                    ' runs whether or not the lookup succeeded; the editor is
                                    ' committed before the focus moves.
                                    CellUpdateFromEditor(Nothing)

                                    Dim newRow As Integer = 0
                                    Dim newCol As Integer = 0
                                    ' Finds the next editable cell after the current one; if the
                                    ' search gives back the current cell, nothing moves.
                                    SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, newRow, newCol)

                                    ' Exit Sub here skips the FncItiranKeyDown fallback; the
                                    ' Finally block still runs.
                                    If newRow = Me.m_curRow AndAlso newCol = Me.m_curCol Then Exit Sub

                                    ' The order matters: the key is marked handled, the editor is
                                    ' hidden from the old cell, the grid moves to the new cell,
                                    ' and the editor is shown there.
                                    e.Handled = True
                                    HideEditor(True)
                                    Me.spd1_Main.SetActiveCell(newRow, newCol)
                                    ShowEditor(newRow, newCol, True, True)

                                End If

                            End If


                        ' Field 9 (warehouse): F4 opens the warehouse search with the editor's
                        ' text as the starting key, limited by the in-use flag and the staff
                        ' member's business code, and marks the key handled even if the search is
                        ' cancelled.
                        Case = 9
                            e.Handled = True

                            If FK02.FK02_Search_Souko(Me.txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, Me.m_Tanto.JIGYOU_CD) = C_NORMAL Then

                                With Me.m_MeisaiInput_Souko

                                    ' The stored warehouse is reset before the trimmed code and
                                    ' abbreviation are copied in, so no value from an earlier pick
                                    ' stays behind.
                                    .Initialize()

                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim

                                    '仕入元倉庫を設定return された値を取り込む
                                    With Me.txtEditorStr_Nm
                                        ' The editor gets the code as returned, untrimmed, while
                                        ' m_MeisaiInput_Souko keeps the trimmed copy.
                                        .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                        ' Modified is raised only around CellUpdateFromEditor and
                                        ' cleared right after, so the editor is not left marked as
                                        ' changed once the value is in the cell. The same three
                                        ' steps appear after every programmatic change in this
                                        ' file.
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        .Modified = False
                                    End With

                                End With

                            End If


                        ' Field 38 shows the supplier name, but the search key is read from field
                        ' 55 of the record, not from the editor text, and the search is limited by
                        ' m_sKnskInitJigyouCd.
                        Case = 38
                            e.Handled = True

                            strSirsk = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(55).Dan, m_SpdInfo.Fld(55).Retu)
                            If FK02.FK02_Search_Sirsk(strSirsk, True, FK02.FK02Siyokbn.SiyoOn, Me.m_sKnskInitJigyouCd) = C_NORMAL Then

                                '仕入先を設定return された値を取り込む
                                Me.m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                With Me.txtEditorStr_Nm
                                    .Text = Me.m_MeisaiInput_Sirsk.SIRSK_RM

                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False

                                End With

                            End If

                    End Select

                ' Space repeats the F4 lookups for fields 9 and 38; field 11 has no Space lookup,
                ' so Space there falls through to FncItiranKeyDown.
                Case Keys.Space

                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        Case = 9
                            e.Handled = True
                            e.Handled = True

                            If FK02.FK02_Search_Souko(Me.txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, Me.m_Tanto.JIGYOU_CD) = C_NORMAL Then

                                With Me.m_MeisaiInput_Souko

                                    .Initialize()

                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim

                                    '仕入元倉庫を設定return された値を取り込む
                                    With Me.txtEditorStr_Nm
                                        .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        .Modified = False
                                    End With

                                End With

                            End If

                        Case = 38

                            e.Handled = True
                            strSirsk = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(55).Dan, m_SpdInfo.Fld(55).Retu)
                            If FK02.FK02_Search_Sirsk(strSirsk, True, FK02.FK02Siyokbn.SiyoOn, Me.m_sKnskInitJigyouCd) = C_NORMAL Then

                                '仕入先を設定return された値を取り込む
                                Me.m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                With Me.txtEditorStr_Nm
                                    .Text = Me.m_MeisaiInput_Sirsk.SIRSK_RM

                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False

                                End With

                            End If


                    End Select

                ' Delete or Backspace clears the field and its stored lookup record together; an
                ' empty editor is left unhandled, so the key falls through.
                Case Keys.Delete, Keys.Back '削除

                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)

                        Case = 9
                            ' The warehouse is cleared only when its cell is editable, while the
                            ' supplier in field 38 below is cleared without checking editability.
                            If blnEditable = True AndAlso Me.txtEditorStr_Nm.Text <> String.Empty Then
                                e.Handled = True
                                Me.m_MeisaiInput_Souko.Initialize()
                                With Me.txtEditorStr_Nm
                                    .Text = String.Empty
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False
                                End With
                            End If

                        Case = 38
                            If Me.txtEditorStr_Nm.Text <> String.Empty Then
                                e.Handled = True
                                Me.m_MeisaiInput_Sirsk.Initialize()
                                With Me.txtEditorStr_Nm
                                    .Text = String.Empty
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False
                                End With
                            End If

                    End Select

                ' Ctrl+F copies the same field from the record above; without Ctrl, or with Alt or
                ' Shift also held, nothing is copied here.
                Case Keys.F  '前行からコピー

                    '先頭行はコピーしない
                    If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False AndAlso lngRow >= m_SpdInfo.DanSuu Then
                        ' The guard lngRow >= DanSuu skips the first record; with DanSuu 2 and
                        ' lngRow 4, values are read from the record that starts at grid row 2.
                        Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                            Case = 11
                                ' Field 11 copies the previous record's field 11 text, even though
                                ' the variable used is strSouko.
                                e.Handled = True
                                '前行の同項目をコピーする
                                strSouko = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                                With Me.txtEditorStr_Nm
                                    .Text = strSouko
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False
                                End With

                            Case 37
                                e.Handled = True
                                '前行の同項目をコピーする
                                strSirsk = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu)
                                With Me.txtEditorStr_Nm
                                    .Text = strSirsk
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False
                                End With

                            ' For the supplier, both the code (field 55) and the name (field 38)
                            ' are taken from the record above into m_MeisaiInput_Sirsk; only the
                            ' name is shown in the editor.
                            Case 38
                                e.Handled = True
                                '前行の同項目をコピーする
                                Me.m_MeisaiInput_Sirsk.Initialize()
                                Me.m_MeisaiInput_Sirsk.SIRSK_CD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(55).Dan, m_SpdInfo.Fld(55).Retu)
                                Me.m_MeisaiInput_Sirsk.SIRSK_RM = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu)
                                With Me.txtEditorStr_Nm
                                    .Text = Me.m_MeisaiInput_Sirsk.SIRSK_RM
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    .Modified = False
                                End With

                        End Select

                    End If


            End Select

            ' Any key not marked handled above, including lookups whose condition failed, is
            ' passed to the shared list key handler.
            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If


        Catch ex As Exception
            ' Frame 0 of a new stack trace is this handler itself, so the message names the class
            ' and the method where the error was caught.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        Finally
            ' Shows either the stock-list failure or the exception text, only once, whichever path
            ' set msg.
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Filters what is typed by field: e.Result is the text as it would be after the change, and
    ''' setting Cancel rejects the change. Fields not listed are not limited here.
    ''' </summary>
    Private Sub txtEditorStr_Nm_TextChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles txtEditorStr_Nm.TextChanging
        Dim msg As String = ""
        Try

            '入力単位によるチェック
            Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                Case = 1         '入力方法
                    ' Field 1 accepts only a whole value of "0", "1" or "2"; any other result,
                    ' including empty text, is cancelled, so the field cannot be cleared by
                    ' typing.
                    Select Case e.Result
                        Case CStr(0), CStr(1), CStr(2)
                        Case Else
                            e.Cancel = True
                            Exit Select
                    End Select

                ' Fields 27 and 28 accept only "P" or "K"; Exit Sub still runs the Finally block.
                Case = 27, 28      '内税科目　外税科目
                    Select Case e.Result
                        Case "P", "K"
                        Case Else
                            e.Cancel = True
                            Exit Sub
                    End Select

            End Select

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles both KeyDown and KeyDownArrow of the numeric editor: for quantity, price and amount
    ''' fields it allows a minus sign, and on field 35 it opens price lookups.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow

        Dim msg As String = ""

        Dim lngRow As Integer

        Dim strDenkuCD As String = ""
        Dim intDenkuIdx As Integer = 0
        Dim strEigyouTantoCD As String = ""
        Dim cSuuryo As Decimal = 0
        Dim cKihonSuuryo As Decimal = 0
        ' The default "P" is replaced by the value read from field 28 before it is used.
        Dim strTanka_Fugo As String = "P"
        Dim cKihonTanka As Decimal = 0
        Dim cHenpinJituSuryo As Decimal = 0
        Dim cHenpinKihonSuryo As Decimal = 0
        Dim cKuroTkhnSuryo As Decimal = 0
        Dim cAkaTkhnSuryo As Decimal = 0

        Dim strSyouhinCD As String
        Dim strTanpinCD As String
        Dim intCutTnkKbn As FKDef.genmCutTnkKbn
        Dim cZeiritu As Decimal

        Try
            '********************************************************************************
            '行内に空の表がないかどうかを検索する
            '********************************************************************************

            'ターゲット行を設定する
            lngRow = Me.m_curRow - Me.m_curRow Mod Me.m_SpdInfo.DanSuu

            'ファンクションキーが押下された時処理する
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back '削除

                    With Me.txtEditorNum
                        ' The sign mode is widened only when the whole text is selected, which is
                        ' also true when the editor is empty, because both sides are then "".
                        If .SelectedText = .Text Then
                            Select Case CType(Me.txtEditorNum.Tag, Integer)
                                Case 25, 26, 31, 33, 34, 35, 36
                                    ' For the quantity, price and amount fields, Both lets the
                                    ' value take either sign; the key is not marked handled, so
                                    ' FncItiranKeyDown still receives it.
                                    If .ValueSign <> ValueSignControl.Both Then
                                        .ValueSign = ValueSignControl.Both
                                    End If
                            End Select
                        End If
                    End With


                ' A plus key widens the sign mode for the same fields, without checking the
                ' selection.
                Case Keys.Add, Keys.OemPlus
                    '数量単価、金額
                    With Me.txtEditorNum
                        Select Case CType(Me.txtEditorNum.Tag, Integer)
                            Case 25, 26, 31, 33, 34, 35, 36

                                If .ValueSign <> ValueSignControl.Both Then
                                    .ValueSign = ValueSignControl.Both
                                End If

                        End Select
                    End With


                Case Keys.Space, Keys.F4 '整数値の枠

                    Select Case CType(Me.txtEditorNum.Tag, Integer)
                        ' Field 35 (sales unit price): Space or F4 opens the sales price box,
                        ' passing the customer, delivery code, field 7 value, return and quantity
                        ' amounts, product codes, sign, rounding type and tax rate read from the
                        ' record.
                        Case 35
                            e.Handled = True

                            strDenkuCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
                            ' Looks up the entry code's position in m_DenkuUri; its TANKA_FUGO
                            ' later sets the sign of the price.
                            intDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, strDenkuCD)

                            'チェック用にその他のデータを抽出 売上
                            strEigyouTantoCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                            cSuuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                            cKihonSuuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu)
                            strTanka_Fugo = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu)
                            cHenpinJituSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)
                            cHenpinKihonSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                            cAkaTkhnSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)

                            strSyouhinCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(79).Dan, m_SpdInfo.Fld(79).Retu)
                            strTanpinCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(80).Dan, m_SpdInfo.Fld(80).Retu)
                            intCutTnkKbn = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, lngRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu), FKDef.genmCutTnkKbn)
                            cZeiritu = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)
                            ' Success here is a return value of 0, not C_NORMAL; the price is
                            ' taken from cKihonTanka after the call.
                            If FK08.ShowUriTnkBox(Me, Me.m_FK08UriTnkArg, Me.m_Toksk.JIGYOU_CD, Me.m_Toksk.TOKSK_RANK_CD, Me.txtNounyuCd.Text, strEigyouTantoCD,
                                                  cHenpinJituSuryo, cHenpinKihonSuryo, cAkaTkhnSuryo, strSyouhinCD,
                                                  strTanpinCD, strTanka_Fugo, intCutTnkKbn, cSuuryo, cKihonSuuryo, cZeiritu, cKihonTanka) = 0 Then
                                ' The sign of the price comes only from the entry code: a returned
                                ' 1200 or -1200 gives -1200 when TANKA_FUGO is -1, and 1200 when
                                ' it is 1.
                                cKihonTanka = Math.Abs(cKihonTanka) * Me.m_DenkuUri(intDenkuIdx).TANKA_FUGO
                                '前回と異なっていれば設定する
                                If Not Me.txtEditorNum.Value.HasValue OrElse Me.txtEditorNum.Value.Value <> cKihonTanka Then
                                    With Me.txtEditorNum


                                        .Value = cKihonTanka
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        .Modified = False
                                    End With
                                End If
                            End If
                    End Select

                ' F3 on field 35 opens the past sales lookup in place of the price box, and sets
                ' the price sign the same way from the entry code.
                Case Keys.F3 '整数値の枠

                    Select Case CType(Me.txtEditorNum.Tag, Integer)
                        Case 35
                            e.Handled = True

                            strDenkuCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu)
                            intDenkuIdx = FK07.FK07_GetDenkuIdx(Me.m_DenkuUri, strDenkuCD)
                            'チェック用にその他のデータを抽出 売上
                            strEigyouTantoCD = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)

                            strTanka_Fugo = SpdComm.GetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu)
                            cHenpinJituSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)
                            cHenpinKihonSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                            cKuroTkhnSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)
                            cAkaTkhnSuryo = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lngRow + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu)
                            intCutTnkKbn = CType(SpdComm.GetCellValue_Integer(Me.spd1_Main, lngRow + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu), FKDef.genmCutTnkKbn)
                            ' 売上参照 (FK18Uri) は得意先と品番で過去単価を引く
                            Dim infoFK18 As FK18Uri.gtypFK18UriInfo = Nothing
                            ' The lookup record is reset, then given the trimmed customer code
                            ' and, as HIN_CD, the value read from field 7.
                            infoFK18.Initialize()
                            infoFK18.TOKSK_CD = Me.m_Toksk.CD.Trim
                            infoFK18.HIN_CD = strEigyouTantoCD
                            If FK18Uri.ShowSansyo(infoFK18, Me, cKihonTanka) = C_NORMAL Then
                                cKihonTanka = Math.Abs(cKihonTanka) * Me.m_DenkuUri(intDenkuIdx).TANKA_FUGO
                                If Not Me.txtEditorNum.Value.HasValue OrElse Me.txtEditorNum.Value.Value <> cKihonTanka Then
                                    With Me.txtEditorNum


                                        .Value = cKihonTanka
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        .Modified = False

                                        ' After the price is committed, the sign read from field
                                        ' 28 earlier is written back to its cell, and
                                        ' SpdInput_On_TankaKbn then updates the sales price input
                                        ' state for this record.
                                        SpdComm.SetCellValue_String(Me.spd1_Main, lngRow + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, strTanka_Fugo, False)

                                        '基本単価＝「＝」になっていれば売上単価を入力ONとする
                                        SpdInput_On_TankaKbn(lngRow, False, True)
                                    End With

                                End If
                            End If
                    End Select
            End Select

            ' As in the text editor, any key left unhandled goes to FncItiranKeyDown.
            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If


        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf _
            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
            & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
