' Moves values between a spreadsheet grid and a floating editor control placed over one of its
' cells. EditorUpdateFromCell loads the cell at m_curRow/m_curCol into whichever editor
' m_curEditor holds. It picks the numeric sign display and combo selections from the sales
' slip-category entry (m_DenkuUri) matched by the line's DENKU_CD cell. ResizeEditor fits the
' editor just inside that cell, and HideEditor writes the editor back through
' CellUpdateFromEditor, hides it and clears m_curEditor. All three methods do nothing while
' m_curEditor is Nothing, and errors in loading or hiding are shown in a message box instead of
' propagating.
Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

#Region "変数定義"

#End Region

    ''' <summary>
    ''' Dispatches on the editor's runtime type name, so an editor of any other type gets no value,
    ''' but the detail-input caches below are still cleared.
    ''' </summary>
    Private Sub EditorUpdateFromCell()

        ' Stays empty unless the Catch fills it; the Finally shows a message only when it is
        ' non-empty.
        Dim strFUNCTIONNAME As String = ""    '呼出元関数名
        Dim iDenType As Integer = 0
        Try

            If m_curEditor Is Nothing Then
                Exit Sub
            End If
            Dim iFld As Integer
            Dim iDan As Integer
            'スプレッドのセル位置から、Splの情報配列中の対象情報位置を求める。
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, iFld, iDan)

            ' iDan is the first grid row of the current line's block, so adding a field's Dan
            ' offset and using its Retu column reaches that field's cell in the same line. The
            ' slip-category code read here drives every sign and combo choice below.
            Dim strUri_DenKu As String = SpdComm.GetCellValue_String(spd1_Main, iDan + m_SpdInfo.Fld(fldId.DENKU_CD).Dan, m_SpdInfo.Fld(fldId.DENKU_CD).Retu)
            Dim iIdxUriDenKu As Integer = FK07.FK07_GetDenkuIdx(m_DenkuUri, strUri_DenKu)   '売上伝区のuIndex

            '編集テキストボックスにセルの値を設定する
            Select Case TypeName(m_curEditor)

                Case "Ctl_GcColorText"
                    With CType(m_curEditor, Ctl_GcColorText)
                        'セルの内容に応じて書式設定を行う
                        If iFld = fldId.HIN_NM1 Then
                            ' The product-name field always takes its text from the HIN_NM1 cell
                            ' of this line, wherever in the line the current cell sits; other text
                            ' fields read the current cell directly.
                            .Text = SpdComm.GetCellValue_String(spd1_Main, iDan + m_SpdInfo.Fld(fldId.HIN_NM1).Dan, m_SpdInfo.Fld(fldId.HIN_NM1).Retu)
                        Else
                            .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        End If
                        ' Reset after loading so the value just copied from the cell starts out
                        ' unmodified.
                        .Modified = False
                    End With

                Case "Ctl_GcColorNum"
                    Dim decVal As Decimal '編集する値
                    ' Starts as None, so for a slip whose DEN_NO is 999999999, or for a field not
                    ' listed below, no sign is forced.
                    Dim enValueSign As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.None


                    decVal = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)
                    If m_UriNew.DEN_NO <> 999999999 Then
                        Select Case iFld
                            Case fldId.SUNPOU_1, fldId.SUNPOU_2, fldId.SUNPOU_3, fldId.SUNPOU_4, fldId.KOUSA_1_P, fldId.KOUSA_2_P, fldId.KOUSA_3_P, fldId.KOUSA_4_P, fldId.GENTANKA, fldId.GENKA, fldId.TANI_JUR, fldId.KOUSA_1_N, fldId.KOUSA_2_N

                                ' Size, tolerance and cost fields show as positive for zero or
                                ' positive values; a negative value keeps None.
                                If decVal >= 0 Then
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive
                                End If
                            Case fldId.JUR, fldId.INSU, fldId.SUR    '負数の刻み、数量

                                ' Quantity fields show as negative only when the category's
                                ' quantity sign is -1 and the value is zero or below. For example,
                                ' SUR_FUGO -1 with value -3 gives Negative, while value 2 gives
                                ' None.
                                If m_DenkuUri(iIdxUriDenKu).SUR_FUGO = -1 AndAlso decVal <= 0 Then
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                            Case fldId.TANKA, fldId.URI_NAGASA   '負数の単価

                                If m_DenkuUri(iIdxUriDenKu).TANKA_FUGO = -1 AndAlso decVal <= 0 Then
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                            Case fldId.ZEI, fldId.KIN          '負数の金額、消費税
                                Dim Fugo As Integer
                                ' The amount and tax sign is the product of the quantity and price
                                ' signs; if either is 0, the product is 0 and KNG_FUGO is used
                                ' instead. For example, -1 × 1 gives -1 (Negative when the value
                                ' is ≤ 0), and 0 × 1 falls back to KNG_FUGO.
                                Fugo = m_DenkuUri(iIdxUriDenKu).SUR_FUGO * m_DenkuUri(iIdxUriDenKu).TANKA_FUGO
                                If Fugo = 0 Then
                                    Fugo = m_DenkuUri(iIdxUriDenKu).KNG_FUGO
                                End If

                                ' マイナス伝票の時
                                If Fugo = -1 AndAlso decVal <= 0 Then
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    enValueSign = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                        End Select


                    End If

                    With CType(m_curEditor, Ctl_GcColorNum)
                        'セルの内容に応じて書式設定を行う
                        .ValueSign = enValueSign
                        .Value = decVal
                        .Modified = False
                    End With

                Case "Ctl_GcColorDate"
                    With CType(m_curEditor, Ctl_GcColorDate)
                        .Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case "Ctl_GcColorCombo"
                    Select Case iFld
                        Case fldId.DENKU_RM
                            ' The category's index in m_DenkuUri is used directly as the combo
                            ' index, so the combo selects the matching entry only if its items are
                            ' in the same order as m_DenkuUri.
                            iDenType = iIdxUriDenKu
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = iDenType
                                .Modified = False
                            End With

                        Case fldId.SUR_TANI_NM
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                                .Modified = False
                            End With
                        Case fldId.HIN_SYU_RM
                            ' Product type and tax class are selected the same way: their codes
                            ' come from the line's HIN_SYU_CD and KAZEI_CD cells, and their
                            ' positions come from the m_Hinsyu and m_KazeiUri tables.
                            Dim strHinsyu As String = SpdComm.GetCellValue_String(spd1_Main, iDan + m_SpdInfo.Fld(fldId.HIN_SYU_CD).Dan, m_SpdInfo.Fld(fldId.HIN_SYU_CD).Retu)
                            Dim iIdxHnsyu As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, strHinsyu)
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = iIdxHnsyu
                                .Modified = False
                            End With
                        Case fldId.KAZEI_RM
                            Dim strKazei As String = SpdComm.GetCellValue_String(spd1_Main, iDan + m_SpdInfo.Fld(fldId.KAZEI_CD).Dan, m_SpdInfo.Fld(fldId.KAZEI_CD).Retu)
                            Dim iIdxKazei As Integer = FK07.FK07_GetKazeiIdx(m_KazeiUri, strKazei)
                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .SelectedIndex = iIdxKazei
                                .Modified = False
                            End With
                    End Select
            End Select
            '画面表示の明細項目の情報を初期化する。
            m_MeisaiInput_JLineNo.Initialize()
            ' These detail-input caches are cleared on every load that gets past the Nothing
            ' check, including for unrecognised editor types.
            m_MeisaiInput_Hin.Initialize()
            m_MeisaiInput_Souko.Initialize()
            m_MeisaiInput_LotNo.Initialize()
            m_MeisaiInput_Sirsk.Initialize()

        Catch ex As Exception

            Dim stack As New StackTrace()
            ' Frame 0 of a fresh StackTrace is this method itself, so the message names this class
            ' and method along with the exception text.
            Dim sf As StackFrame = stack.GetFrame(0)
            strFUNCTIONNAME = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                            & sf.GetMethod.Name
        Finally

            If strFUNCTIONNAME <> "" Then
                MessageBox.Show(strFUNCTIONNAME, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

    ''' <summary> セルの位置情報からエディターの位置情報を取得し、エディターを移動するメソッド </summary>
    Private Sub ResizeEditor()

        Dim rect As New Rectangle   'セル範囲情報

        'Spreadのセル位置に合わせて、エディタの幅、位置を設定する。
        If m_curEditor IsNot Nothing Then

            rect = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)
            With m_curEditor
                ' Insets the editor by 2 pixels on each side so the cell border stays visible. For
                ' example, a cell at (100,50) sized 80×20 gives an editor at (102,52) sized 76×16.
                .Width = rect.Width - 4
                .Height = rect.Height - 4
                .Left = rect.Left + 2
                .Top = rect.Top + 2
            End With
        End If
    End Sub

    ''' <summary>エディターを閉じるメソッド </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)

        '呼出元関数名
        Dim strFUNCTIONNAME As String = ""


        Try
            If m_curEditor IsNot Nothing Then
                ' The editor's contents are written back before it is hidden and released.
                CellUpdateFromEditor(Nothing)      'エディターの内容をセルに反映させる
                m_curEditor.Hide()                 'エディター非表示
                ' Pass False when focus should go somewhere other than the grid.
                If PI_SpdFocus = True Then
                    spd1.Focus()                   'Spreadにフォーカスを移す
                End If
                ' Cleared last, so later calls to these three methods see no open editor, and a
                ' repeated HideEditor does not write back again.
                m_curEditor = Nothing
            End If
        Catch ex As Exception

            Dim stack As New StackTrace()
            Dim sf As StackFrame = stack.GetFrame(0)
            strFUNCTIONNAME = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                            & sf.GetMethod.Name
        Finally

            If strFUNCTIONNAME <> "" Then
                MessageBox.Show(strFUNCTIONNAME, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


End Class
