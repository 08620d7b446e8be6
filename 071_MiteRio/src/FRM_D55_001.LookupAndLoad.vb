' Loads an existing maintenance slip by its data number, checks it along with the acceptance slip
' it points to, and fills the detail grid for editing or deletion. ErrCheck_Edit_1 reads both
' slips into m_SebOld and m_KensyuOld and copies the first into m_SebNew. It also writes the keys
' into m_Target and clears flags in m_GamenKyoka when the slip's date or number falls outside the
' allowed range. SetSpdFromList then reads those same m_GamenKyoka flags to decide which cells
' stay unlocked and whether a blank row is added, so the check must run before the grid is filled.
' The two lookup-list methods turn slip header lists into rows for the shared FK05 picker and
' return the chosen index, and SetNumericLabelText formats amounts for labels.
Partial Public Class FRM_D55_001
    Inherits MiteRio.FRM_COM01_001

    '-----------------------------------------------------------------------
    '　機能：エラーチェックを行う
    '　引数：O PO_FocusCtl = エラーがあるコントロール
    '　　　：O PO_ErrMsg = エラーメッセージ
    '　戻値：程序状態 0:正常終了 0以外:エラー有り
    '-----------------------------------------------------------------------
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        ' Returns 0 when both slips were read, even if a date or numbering check below only
        ' lowered the permissions. A missing key, a failed read or an exception leaves -255 with a
        ' message in PO_ErrMsg. The slip is fetched by m_Target.SEIBI_DATA_NO, not by the text in
        ' txtDenNo, so the caller must set that key first; in normal mode the text box only has to
        ' be non-empty.
        Dim intRetCD As Integer
        Dim blnErr As Boolean

        ' Every early exit keeps -255; only the assignment after all checks marks success.
        ErrCheck_Edit_1 = -255

        Try
            ' The outputs are cleared first so a successful call returns no focus control; the
            ' operational info read next comes before the FK01 input date limits are compared
            ' below.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '運用情報取得
            FK01.FK01_GetUnyoInfoComm(PO_ErrMsg)

            '----------------------------------
            'キーの伝票Noのエラーチェック
            '----------------------------------

            If (PI_IsQuickEdit = False) Then

                ' Quick edit skips this test because in that mode the box is filled from the
                ' loaded record further down.
                If (txtDenNo.Text = "") Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Function
                End If

            End If

            ' Any nonzero code fails the check with focus on txtDenNo. Code 15 gets a not-found or
            ' already-deleted message, chosen by mode, while other codes keep whatever message
            ' GetOneDenpyo wrote into PO_ErrMsg.
            intRetCD = m_clsSeibi.GetOneDenpyo(m_Target.SEIBI_DATA_NO, m_SebOld, PO_ErrMsg, False)
            If (intRetCD <> 0) Then
                PO_FocusCtl = txtDenNo
                If (intRetCD = 15) Then
                    ' Quick edit puts the searched data number in the message, while normal mode
                    ' refers to the slip number the user entered.
                    If (PI_IsQuickEdit = True) Then
                        PO_ErrMsg = "指定された整備伝票は既に削除されています。" & vbNewLine & _
                                    "（整備データヘッダ　データNo[" & CStr(m_Target.SEIBI_DATA_NO) & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                Exit Function
            End If

            ' In quick edit the slip number shown in txtDenNo comes from the loaded record;
            ' clearing Modified marks that text as set by code rather than typed.
            If (PI_IsQuickEdit = True) Then
                txtDenNo.Text = CStr(m_SebOld.SEIBI_NO)
                txtDenNo.Modified = False
            End If

            'OK時の値を保持
            m_SebNew = m_SebOld.Clone

            ' m_SebNew, cloned just above from m_SebOld, is the copy the checks below read, while
            ' m_SebOld keeps the values as loaded. m_Target is updated to hold the loaded slip's
            ' data number and its linked acceptance data number.
            m_Target.SEIBI_DATA_NO = m_SebOld.SEIBI_DATA_NO
            m_Target.KENSYU_DATA_NO = m_SebOld.KENSYU_DATA_NO

            '対応する検収伝票の読込み
            intRetCD = m_clsKensyu.GetOneDenpyo(m_SebOld.KENSYU_DATA_NO, m_KensyuOld, PO_ErrMsg, False)
            ' Failure works like the maintenance read: focus goes to txtDenNo, code 15 gets a
            ' mode-specific message, other codes keep the reader's message, and the function
            ' returns -255.
            If (intRetCD <> 0) Then
                PO_FocusCtl = txtDenNo
                If (intRetCD = 15) Then
                    If (PI_IsQuickEdit = True) Then
                        PO_ErrMsg = "指定された検収伝票は既に削除されています。" & vbNewLine & _
                                    "（検収データNo[" & CStr(m_SebOld.D53_KENSYU_NO) & "]）"
                    Else
                        PO_ErrMsg = "入力された検収Noは存在しません。"
                    End If
                End If
                Exit Function
            End If


            With m_SebOld
                ' The acceptance number shown comes from the maintenance record's D53_KENSYU_NO;
                ' clearing Modified marks it as set by code.
                txtKensyuNo.Text = CStr(.D53_KENSYU_NO)
                txtKensyuNo.Modified = False
            End With

            '項目の入力チェック
            Select Case m_Mode
                ' Edit modes run these checks only when m_Kengen.Edit is set. A failed check
                ' clears all six permission flags and warns, but the function doesn't fail, so the
                ' slip still loads and SetSpdFromList then locks its grid.
                Case MyMode.Edit_1, MyMode.Edit_2
                    If (m_Kengen.Edit = True) Then
                        ' A blank lower limit skips the test; a slip dated exactly on the limit
                        ' passes, because the test is strictly greater than.
                        If (Trim(FK01.gunyINP_MIN_YMD) <> "") Then
                            If (FK01.gunyINP_MIN_YMD > m_SebNew.SEIBI_YMD) Then
                                ''変更可能なデータは存在しない
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowIns = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                ' In quick edit the form is shown before the warning box is
                                ' raised.
                                If (PI_IsQuickEdit) Then Me.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        ' Same rule for the upper bound: a blank limit skips it, and a date equal
                        ' to the limit passes.
                        If (Trim(FK01.gunyINP_MAX_YMD) <> "") Then
                            If (m_SebNew.SEIBI_YMD > FK01.gunyINP_MAX_YMD) Then
                                ''変更可能なデータは存在しない
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowIns = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False
                                If (PI_IsQuickEdit) Then Me.Show()
                                MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If

                        blnErr = False
                        ' MAX_NO of 0 means no upper limit. Example: MIN_NO 1000 with MAX_NO 1999
                        ' rejects data number 2500, while with MAX_NO 0 the same number passes,
                        ' since only 2500 >= 1000 is tested.
                        If m_Saiban.MAX_NO <> 0 Then
                            If Not (m_Saiban.MIN_NO <= m_SebNew.SEIBI_DATA_NO AndAlso m_SebNew.SEIBI_DATA_NO <= m_Saiban.MAX_NO) Then
                                blnErr = True
                            End If
                        Else
                            If Not (m_Saiban.MIN_NO <= m_SebNew.SEIBI_DATA_NO) Then
                                blnErr = True
                            End If
                        End If
                        ' An out-of-range number clears all six flags, as the date checks do, and
                        ' the warning explains that numbering ranges are kept apart per site.
                        If blnErr = True Then
                            ''変更可能なデータは存在しない
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowIns = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False
                            If (PI_IsQuickEdit) Then Me.Show()
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbNewLine & vbNewLine & _
                                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbNewLine & _
                                            "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If
                ' Other modes (the messages speak of deletion) run the same date and numbering
                ' checks without looking at m_Kengen. They clear only DbKousin and leave the grid
                ' permissions as they are; the function still returns 0.
                Case Else
                    If (Trim(FK01.gunyINP_MIN_YMD) <> "") Then
                        If (FK01.gunyINP_MIN_YMD > m_SebNew.SEIBI_YMD) Then
                            '削除権限無し
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    If (Trim(FK01.gunyINP_MAX_YMD) <> "") Then
                        If (m_SebNew.SEIBI_YMD > FK01.gunyINP_MAX_YMD) Then
                            '削除権限無し
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show("指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    ' Same range rule as the edit branch: MAX_NO of 0 leaves the range open above
                    ' MIN_NO.
                    blnErr = False
                    If m_Saiban.MAX_NO <> 0 Then
                        If Not (m_Saiban.MIN_NO <= m_SebNew.SEIBI_DATA_NO AndAlso m_SebNew.SEIBI_DATA_NO <= m_Saiban.MAX_NO) Then
                            blnErr = True
                        End If
                    Else
                        If Not (m_Saiban.MIN_NO <= m_SebNew.SEIBI_DATA_NO) Then
                            blnErr = True
                        End If
                    End If
                    If blnErr = True Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbNewLine & vbNewLine & _
                                        "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbNewLine & _
                                        "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

            End Select

            ' Also reached when a check only lowered permissions; callers see that through
            ' m_GamenKyoka, not through the return value.
            ErrCheck_Edit_1 = 0

        Catch ex As Exception
            ' The message holds the exception text plus the type and name of the method in frame
            ' 0, which is this function; the return value stays -255.
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name
        End Try

    End Function


    '-----------------------------------------------------------------------
    '　機能：数字ラベルに数値を設定する
    '　引数：I PI_Label = 数字ラベル
    '　　　：I PI_Value = 設定する値
    '　戻値：無し
    '-----------------------------------------------------------------------
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, _
                                    ByVal PI_Value As Object)

        ' Negative numbers turn red and everything else black; a non-numeric value, including
        ' Nothing, leaves the label blank. Example: -1234 shows as "-1,234" in red and 1234567 as
        ' "1,234,567" in black. A null label is ignored.
        If (PI_Label Is Nothing) Then Exit Sub

        With PI_Label
            ' AndAlso keeps CDec from running on a value that is not numeric.
            If (IsNumeric(PI_Value) = True) AndAlso (CDec(PI_Value) < 0) Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Black
            End If

            .Text = ""
            If (IsNumeric(PI_Value) = True) Then
                Dim strLblName As String = PI_Label.Name

                .Text = Format(CDec(PI_Value), "#,##0")
            End If

        End With

    End Sub
    '-----------------------------------------------------------------------
    '　機能：参照一覧を表示する（検索キー伝票No）
    '　引数：I PI_DataLst = 検索対象一覧
    '　　　：O PO_SelIdx = 選択したデータの配列インデックス
    '　戻値：関数状態 0:正常終了 0以外:エラー有り
    '-----------------------------------------------------------------------
    Private Function ShowSansyoForDenNo(ByVal PI_DataLst As List(Of CLS_D55_Seibi.gtypSeibiHd), _
                                       ByRef PO_SelIdx As Integer) As Integer

        ' Builds the picker for maintenance slips with one row per item in PI_DataLst, in list
        ' order, so the index FK05.ShowSansyo returns in PO_SelIdx maps straight back to
        ' PI_DataLst. Returns 0 on success. A nonzero picker result returns -255 with no message,
        ' while an exception is shown in a warning box from Finally.
        Dim strErrMsg As String = ""
        Dim intRetCD As Integer
        Dim ColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim lstData As List(Of FK05.gtypFK05Data) = New List(Of FK05.gtypFK05Data)
        Dim ColData As FK05.gtypFK05Data = Nothing

        ShowSansyoForDenNo = -255

        Try
            ' PO_SelIdx starts at 0 so it has a set value even if the picker fails or throws.
            PO_SelIdx = 0

            ColStyles.Initialize()
            ' The first four columns stay frozen while scrolling; the data number column has width
            ' 0, so it stays with each row without taking visible space.
            ColStyles.FrozenColCnt = 4
            With ColStyles.Col_0
                .Title = "データNo" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right : .Width = 0 : .Visible = True
            End With
            With ColStyles.Col_1
                .Title = "伝票No" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right : .Width = 75 : .Visible = True
            End With
            With ColStyles.Col_2
                .Title = "整備完了日" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center : .Width = 90 : .Visible = True
            End With
            With ColStyles.Col_3
                .Title = "倉庫" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 85 : .Visible = True
            End With
            With ColStyles.Col_4
                .Title = "担当者略名" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 85 : .Visible = True
            End With
            With ColStyles.Col_5
                .Title = "摘要" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 150 : .Visible = True
            End With


            With lstData
                .Clear()
                For ii As Integer = 0 To PI_DataLst.Count - 1

                    ColData.Initialize()
                    ColData.Fld_0 = CStr(PI_DataLst(ii).SEIBI_DATA_NO)
                    ColData.Fld_1 = CStr(PI_DataLst(ii).SEIBI_NO)
                    ColData.Fld_2 = PI_DataLst(ii).SEIBI_YMD
                    ' Only eight-character dates get slashes; any other length, including empty,
                    ' is shown as stored.
                    If (ColData.Fld_2.Length = 8) Then
                        ColData.Fld_2 = Com06.ToYMDFormat(ColData.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ColData.Fld_3 = PI_DataLst(ii).SOUKO_RM
                    ColData.Fld_4 = PI_DataLst(ii).TAN_RM
                    ColData.Fld_5 = PI_DataLst(ii).TEKI_NM

                    '対象データを一覧に追加
                    .Add(ColData)
                Next
            End With


            '一覧画面を表示
            intRetCD = FK05.ShowSansyo(Me, "伝票No", ColStyles, lstData, PO_SelIdx)
            ' Any nonzero result from the picker leaves the function at -255.
            If (intRetCD <> 0) Then Exit Function

            ShowSansyoForDenNo = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name
        Finally
            ' Only exceptions fill strErrMsg, so only they raise this warning.
            If (strErrMsg <> "") Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    '-----------------------------------------------------------------------
    '　機能：参照一覧を表示する（検収Noキー選択）
    '　引数：I PI_DataLst = 検索対象一覧
    '　　　：O PO_SelIdx = 選択したデータの配列インデックス
    '　戻値：関数状態 0:正常終了 0以外:エラー有り
    '-----------------------------------------------------------------------
    Private Function ShowSansyoForKensyuNo(ByVal PI_DataLst As List(Of CLS_D53_Kensyu.gtypKensyuHd), _
                                       ByRef PO_SelIdx As Integer) As Integer

        ' Same flow as ShowSansyoForDenNo, but for acceptance slips. Rows follow PI_DataLst order
        ' so PO_SelIdx indexes that list, and three columns are frozen. The acceptance, return and
        ' lease-end dates are each reformatted only when they are eight characters long.
        Dim strErrMsg As String = ""
        Dim intRetCD As Integer
        Dim ColStyles As FK05.gtypFK05ColStyles = Nothing
        Dim lstData As List(Of FK05.gtypFK05Data) = New List(Of FK05.gtypFK05Data)
        Dim ColData As FK05.gtypFK05Data = Nothing

        ShowSansyoForKensyuNo = -255

        Try
            PO_SelIdx = 0

            ColStyles.Initialize()
            ColStyles.FrozenColCnt = 3
            With ColStyles.Col_0
                .Title = "検収No" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right : .Width = 70 : .Visible = True
            End With
            With ColStyles.Col_1
                .Title = "検収日" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center : .Width = 80 : .Visible = True
            End With
            With ColStyles.Col_2
                .Title = "得意先略名" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 160 : .Visible = True
            End With
            With ColStyles.Col_3
                .Title = "現場名１" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 230 : .Visible = True
            End With
            With ColStyles.Col_4
                .Title = "返却日" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 120 : .Visible = True
            End With
            With ColStyles.Col_5
                .Title = "リース止日" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 120 : .Visible = True
            End With
            With ColStyles.Col_6
                .Title = "担当者略名" : .HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left : .Width = 80 : .Visible = True
            End With


            With lstData
                .Clear()
                For ii As Integer = 0 To PI_DataLst.Count - 1

                    ColData.Initialize()
                    ColData.Fld_0 = PI_DataLst(ii).KENSYU_NO
                    ColData.Fld_1 = PI_DataLst(ii).KENSYU_YMD
                    If (ColData.Fld_1.Length = 8) Then
                        ColData.Fld_1 = Com06.ToYMDFormat(ColData.Fld_1, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ColData.Fld_2 = PI_DataLst(ii).TOKSK_RM
                    ColData.Fld_3 = PI_DataLst(ii).M33_GENBA_NM1
                    ColData.Fld_4 = PI_DataLst(ii).HENK_YMD
                    If (ColData.Fld_4.Length = 8) Then
                        ColData.Fld_4 = Com06.ToYMDFormat(ColData.Fld_4, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ColData.Fld_5 = PI_DataLst(ii).LEASE_END_YMD
                    If (ColData.Fld_5.Length = 8) Then
                        ColData.Fld_5 = Com06.ToYMDFormat(ColData.Fld_5, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    End If
                    ColData.Fld_6 = PI_DataLst(ii).TAN_RM


                    '対象データを一覧に追加
                    .Add(ColData)
                Next
            End With


            '一覧画面を表示
            intRetCD = FK05.ShowSansyo(Me, "検収No", ColStyles, lstData, PO_SelIdx)
            ' A nonzero picker result leaves the function at -255 without a message.
            If (intRetCD <> 0) Then Exit Function

            ShowSansyoForKensyuNo = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Function

    '-----------------------------------------------------------------------
    '　機能：Spreadにデータを設定する（リストクラスから）
    '　引数：I PI_Bd = 整備明細一覧
    '　　　：O PO_ErrMsg = エラーメッセージ
    '　戻値：関数状態 0:正常終了 0以外:エラー有り
    '-----------------------------------------------------------------------
    Private Function SetSpdFromList _
    (ByVal PI_Bd As List(Of CLS_D55_Seibi.gtypSeibiBd), _
     ByRef PO_ErrMsg As String _
    ) As Integer

        ' Rebuilds the grid from PI_Bd, giving each record a block of m_SpdInfo.DanSuu sheet rows.
        ' It then applies the permissions that ErrCheck_Edit_1 left in m_GamenKyoka and puts the
        ' cursor on the first record's quantity field. Returns 0 on success, otherwise -255 with
        ' the exception text in PO_ErrMsg.
        Dim ii As Integer
        Dim intSpdTopRow As Integer

        SetSpdFromList = -255

        Try
            PO_ErrMsg = ""

            '*********************************************************
            'Spread初期処理
            '*********************************************************
            spd1_Main.RowCount = 0

            '*********************************************************
            'Spreadに表示
            '*********************************************************
            With m_SpdInfo
                ' The grid was emptied just above, so for each record SpdAddNewRow appends at the
                ' current end; the row arithmetic below relies on those rows starting at ii *
                ' DanSuu.
                For ii = 0 To PI_Bd.Count - 1
                    '行追加
                    SpdAddNewRow(spd1_Main.RowCount)

                    ' A field's cell is its block's top row plus the field's Dan offset, in column
                    ' Retu. Example: with DanSuu 2, record 3 starts at row 6, and a field with Dan
                    ' 1 lands on row 7.
                    intSpdTopRow = CInt(ii * .DanSuu)

                    ' The selection checkbox always starts unchecked.
                    SpdComm.SetCellValue_Boolean(spd1_Main, intSpdTopRow + .Fld(0).Dan, .Fld(0).Retu, False, False)               '選択フラグ

                    SpdComm.SetCellValue_String(spd1_Main, intSpdTopRow + .Fld(1).Dan, .Fld(1).Retu, PI_Bd(ii).HIN_CD, False)      '品名CD
                    SpdComm.SetCellValue_String(spd1_Main, intSpdTopRow + .Fld(2).Dan, .Fld(2).Retu, PI_Bd(ii).HIN_NM1, False)     '品名
                    SpdComm.SetCellValue_String(spd1_Main, intSpdTopRow + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(ii).KIKAKU, False)     '規格名
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(ii).MI_SEIBI_SUR, False)   '未整備数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(ii).SUR, False)   '整備数量
                    SpdComm.SetCellValue_String(spd1_Main, intSpdTopRow + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(ii).BIKOU, False)         '明細備考


                    'VER.05
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(ii).SYANAI_SEIBI_1_ZAN_SUR, False)               '社内整備残数
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(9).Dan, .Fld(9).Retu, PI_Bd(ii).SYANAI_SEIBI_2_ZAN_SUR, False)              '社内整備残数
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(11).Dan, .Fld(11).Retu, PI_Bd(ii).SYANAI_SEIBI_3_ZAN_SUR, False)             '社内整備残数

                    ' Fields 8, 10 and 12 take the quantities for in-house slots 1 to 3, placed
                    ' between the remaining amounts written to fields 7, 9 and 11 above.
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(ii).SYANAI_SEIBI_1_SUR, False)               '社内整備数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(10).Dan, .Fld(10).Retu, PI_Bd(ii).SYANAI_SEIBI_2_SUR, False)              '社内整備数量
                    SpdComm.SetCellValue_Decimal(spd1_Main, intSpdTopRow + .Fld(12).Dan, .Fld(12).Retu, PI_Bd(ii).SYANAI_SEIBI_3_SUR, False)             '社内整備数量


                    ' The detail sequence and the acceptance data number and sequence are also
                    ' stored in each record's cells, tying each line to its acceptance detail.
                    SpdComm.SetCellValue_Integer(spd1_Main, intSpdTopRow + .Fld(13).Dan, .Fld(13).Retu, PI_Bd(ii).SEIBI_MEI_SEQ, False)       '整備データ明細順
                    SpdComm.SetCellValue_Integer(spd1_Main, intSpdTopRow + .Fld(14).Dan, .Fld(14).Retu, PI_Bd(ii).KENSYU_DATA_NO, False)      '検収データNo
                    SpdComm.SetCellValue_Integer(spd1_Main, intSpdTopRow + .Fld(15).Dan, .Fld(15).Retu, PI_Bd(ii).KENSYU_MEI_SEQ, False)      '検収データ明細順

                    SpdComm.SetCellValue_String(spd1_Main, intSpdTopRow + .Fld(16).Dan, .Fld(16).Retu, PI_Bd(ii).Hin_JIGYOU_CD, False)               '事業場CD
                    SpdComm.SetCellValue_Integer(spd1_Main, intSpdTopRow + .Fld(17).Dan, .Fld(17).Retu, PI_Bd(ii).Hin_ZAIKO_YOUHI, False)       '在庫要否
                    SpdComm.SetCellValue_Boolean(spd1_Main, intSpdTopRow + .Fld(18).Dan, .Fld(18).Retu, PI_Bd(ii).Hin_TANPIN_FL, False)    '単品管理フラグ

                    '------------------------------------------------
                    'セルロック設定
                    '------------------------------------------------
                    '選択
                    If (m_GamenKyoka.RowDel = True) Then
                        ' The selection cell is editable only when row deletion is allowed; the
                        ' one-line call after this block then sets the record's colours and lock
                        ' states.
                        spd1_Main.Cells(intSpdTopRow + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, intSpdTopRow + .Fld(0).Dan, .Fld(0).Retu, True)
                    Else
                        spd1_Main.Cells(intSpdTopRow + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, intSpdTopRow + .Fld(0).Dan, .Fld(0).Retu, False)
                    End If

                    '一行分の文字色とロック状態を設定する
                    SpdSetCellState_OneLine(intSpdTopRow)


                Next
                '行番号再設定
                SpdReNumber()

                '行追加可の場合、最終行に新規行を追加する
                If (m_GamenKyoka.RowAdd = True) Then
                    ' The blank entry row is added after renumbering and before the lock-all step,
                    ' so when EditValue is False it is locked too.
                    SpdAddNewRow(spd1_Main.RowCount)
                End If

                '入力不可の場合、一覧を入力不可にする
                If (m_GamenKyoka.EditValue = False) Then
                    With spd1_Main
                        If (.RowCount > 0) Then
                            ' Locks every displayed column of every row, the blank row included,
                            ' and marks them UnEditable_Skip; the RowCount check avoids an invalid
                            ' range on an empty grid.
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                        End If

                    End With
                End If

                ' Nothing gets focus when the grid is empty.
                If (spd1_Main.RowCount > 0) Then
                    'アクティブセル移動
                    With spd1
                        ' The active cell first goes to the first unfrozen row and column, and is
                        ' then moved below to the first record's quantity cell.
                        Dim intRow As Integer = 0
                        Dim intCol As Integer = 0
                        With .ActiveSheet
                            If (.FrozenRowCount > 0) Then
                                intRow = .FrozenRowCount
                            End If
                            If (.FrozenColumnCount > 0) Then
                                intCol = .FrozenColumnCount
                            End If
                            .SetActiveCell(intRow, intCol)
                        End With
                        .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                    End With

                    With spd1
                        With m_SpdInfo.Fld(5)
                            ' The first record's block starts at row 0, so the row is just Field
                            ' 5's Dan offset; m_curRow and m_curCol are set to this position
                            ' before ShowEditor is called with it.
                            m_curRow = 0 + .Dan
                            m_curCol = .Retu
                        End With
                        .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                        .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                    End With
                    ShowEditor(m_curRow, m_curCol, False)
                End If

            End With


            SetSpdFromList = 0

        Catch ex As Exception
            ' Same pattern as ErrCheck_Edit_1: the exception text plus this method's type and
            ' name. Rows added before the failure stay in the grid.
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name
        End Try

    End Function
End Class
