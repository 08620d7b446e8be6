' Supports the history view of the purchase form. One routine decides whether two header records,
' together with their Zai and Bd row lists, hold the same values. Another paints the history entry
' at m_nRirekiPos of m_Rireki onto the form's labels, check boxes, lists and navigation buttons. A
' helper writes numbers into labels with thousands separators, turning them red when negative.
' Both functions report through an integer code plus a by-reference error message, and they leave
' early by jumping to a Step_True label placed after their Try block, so the code already set
' stays as the result.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001


    '**************************************************************************************
    '[履歴データ(履歴表示用)]


    ''' <summary>データリストの比較(Object同士の比較はうまく行かないため)</summary>
    ''' <param name="PI_OneHd1">(INP) 比較するデータリスト１</param>
    ''' <param name="PI_OneHd2">(INP) 比較するデータリスト２</param>
    ''' <param name="PO_ErrMsg">(OUT) エラーメッセージ</param>
    ''' <returns>    0:一致
    '''             50:不一致
    '''           -255:エラー(PO_ErrMsg セット済)
    ''' </returns>
    Private Function CompareDataList(ByRef PI_OneHd1 As HeaderRecord _
                                   , ByRef PI_OneHd2 As HeaderRecord _
                                   , ByRef PO_ErrMsg As String _
                                   ) As Integer

        ' The result starts as 50 (mismatch), so every GoTo Step_True on the first differing field
        ' returns 50 without another assignment; only a run through every check reaches the 0
        ' below.
        CompareDataList = 50

        Try

            ' Cleared on entry, so callers see an empty message for both the 0 and the 50 result.
            PO_ErrMsg = ""
            With PI_OneHd1

                If .DEN_NO <> PI_OneHd2.DEN_NO Then GoTo Step_True
                If .JYU_NO <> PI_OneHd2.JYU_NO Then GoTo Step_True
                If .SIRSK_CD <> PI_OneHd2.SIRSK_CD Then GoTo Step_True
                If .SIRSK_NM1 <> PI_OneHd2.SIRSK_NM1 Then GoTo Step_True
                If .SIRSK_NM2 <> PI_OneHd2.SIRSK_NM2 Then GoTo Step_True
                If .KAKOU_FL <> PI_OneHd2.KAKOU_FL Then GoTo Step_True
                If .DEN_YMD <> PI_OneHd2.DEN_YMD Then GoTo Step_True
                If .KAKOUSYU_CD <> PI_OneHd2.KAKOUSYU_CD Then GoTo Step_True
                If .KAKOUSYU_NM <> PI_OneHd2.KAKOUSYU_NM Then GoTo Step_True
                If .NOUKI_YMD <> PI_OneHd2.NOUKI_YMD Then GoTo Step_True
                If .KANRYO_YMD <> PI_OneHd2.KANRYO_YMD Then GoTo Step_True
                If .SCRAP_FL <> PI_OneHd2.SCRAP_FL Then GoTo Step_True
                If .SCRAPJUR_GENKA_PLUS <> PI_OneHd2.SCRAPJUR_GENKA_PLUS Then GoTo Step_True

                If .TAN_CD <> PI_OneHd2.TAN_CD Then GoTo Step_True
                If .TAN_RM <> PI_OneHd2.TAN_RM Then GoTo Step_True
                If .JIGYOU_RM <> PI_OneHd2.JIGYOU_RM Then GoTo Step_True
                If .GOTANTOU <> PI_OneHd2.GOTANTOU Then GoTo Step_True
                If .NOUNYU_CD <> PI_OneHd2.NOUNYU_CD Then GoTo Step_True
                If .NOUNYU_NM1 <> PI_OneHd2.NOUNYU_NM1 Then GoTo Step_True
                If .NOUNYU_NM2 <> PI_OneHd2.NOUNYU_NM2 Then GoTo Step_True
                If .REMARKS_1 <> PI_OneHd2.REMARKS_1 Then GoTo Step_True
                If .REMARKS_2 <> PI_OneHd2.REMARKS_2 Then GoTo Step_True
                If .REMARKS_3 <> PI_OneHd2.REMARKS_3 Then GoTo Step_True
                If .REMARKS_4 <> PI_OneHd2.REMARKS_4 Then GoTo Step_True
                If .REMARKS_5 <> PI_OneHd2.REMARKS_5 Then GoTo Step_True
                If .REMARKS_6 <> PI_OneHd2.REMARKS_6 Then GoTo Step_True
                If .REMARKS_7 <> PI_OneHd2.REMARKS_7 Then GoTo Step_True
                If .REMARKS_8 <> PI_OneHd2.REMARKS_8 Then GoTo Step_True
                If .REMARKS_9 <> PI_OneHd2.REMARKS_9 Then GoTo Step_True
                If .REMARKS_10 <> PI_OneHd2.REMARKS_10 Then GoTo Step_True
                If .REMARKS_11 <> PI_OneHd2.REMARKS_11 Then GoTo Step_True
                If .REMARKS_12 <> PI_OneHd2.REMARKS_12 Then GoTo Step_True
                If .HD_BIKOU <> PI_OneHd2.HD_BIKOU Then GoTo Step_True

                If .SCRAP_JUR <> PI_OneHd2.SCRAP_JUR Then GoTo Step_True
                If .SCRAP_GENTANKA <> PI_OneHd2.SCRAP_GENTANKA Then GoTo Step_True
                If .SCRAP_GENKA <> PI_OneHd2.SCRAP_GENKA Then GoTo Step_True

                If .LOG_FL <> PI_OneHd2.LOG_FL Then GoTo Step_True
                If .MNT_PG_ID <> PI_OneHd2.MNT_PG_ID Then GoTo Step_True
                If .MNT_PC_NM <> PI_OneHd2.MNT_PC_NM Then GoTo Step_True
                If .MNT_YMD <> PI_OneHd2.MNT_YMD Then GoTo Step_True
                If .INPMAN <> PI_OneHd2.INPMAN Then GoTo Step_True
                If .INPMAN_RM <> PI_OneHd2.INPMAN_RM Then GoTo Step_True
                If .CNTER <> PI_OneHd2.CNTER Then GoTo Step_True
                If .ZAI_INSU_Sum <> PI_OneHd2.ZAI_INSU_Sum Then GoTo Step_True
                If .ZAI_JUR_Sum <> PI_OneHd2.ZAI_JUR_Sum Then GoTo Step_True
                If .SEI_INSU_Sum <> PI_OneHd2.SEI_INSU_Sum Then GoTo Step_True
                If .SEI_JUR_Sum <> PI_OneHd2.SEI_JUR_Sum Then GoTo Step_True

                ' Both row counts are checked before the loops because each loop indexes PI_OneHd2
                ' over the index range of PI_OneHd1; past this point the two lists are the same
                ' length.
                If .Bd.Count <> PI_OneHd2.Bd.Count Then GoTo Step_True
                If .Zai.Count <> PI_OneHd2.Zai.Count Then GoTo Step_True

                ' Rows are compared pairwise by position, so two lists holding the same rows in a
                ' different order give 50: Zai rows A,B against B,A already differ at ii = 0.
                For ii As Integer = 0 To (.Zai.Count - 1)
                    If .Zai(ii).MEI_SEQ <> PI_OneHd2.Zai(ii).MEI_SEQ Then GoTo Step_True
                    If .Zai(ii).LOT_NO <> PI_OneHd2.Zai(ii).LOT_NO Then GoTo Step_True
                    If .Zai(ii).LOT_RENBAN <> PI_OneHd2.Zai(ii).LOT_RENBAN Then GoTo Step_True
                    If .Zai(ii).HIN_CD <> PI_OneHd2.Zai(ii).HIN_CD Then GoTo Step_True
                    If .Zai(ii).GROUP_NO <> PI_OneHd2.Zai(ii).GROUP_NO Then GoTo Step_True
                    If .Zai(ii).HIN_NM1 <> PI_OneHd2.Zai(ii).HIN_NM1 Then GoTo Step_True
                    If .Zai(ii).KIKAKU <> PI_OneHd2.Zai(ii).KIKAKU Then GoTo Step_True
                    If .Zai(ii).SUNPOU_1 <> PI_OneHd2.Zai(ii).SUNPOU_1 Then GoTo Step_True
                    If .Zai(ii).SUNPOU_2 <> PI_OneHd2.Zai(ii).SUNPOU_2 Then GoTo Step_True
                    If .Zai(ii).SUNPOU_4 <> PI_OneHd2.Zai(ii).SUNPOU_4 Then GoTo Step_True
                    If .Zai(ii).SOUKO_CD <> PI_OneHd2.Zai(ii).SOUKO_CD Then GoTo Step_True
                    If .Zai(ii).SOUKO_RM <> PI_OneHd2.Zai(ii).SOUKO_RM Then GoTo Step_True
                    If .Zai(ii).INSU <> PI_OneHd2.Zai(ii).INSU Then GoTo Step_True
                    If .Zai(ii).JUR <> PI_OneHd2.Zai(ii).JUR Then GoTo Step_True
                    If .Zai(ii).G_TANKA_KBN <> PI_OneHd2.Zai(ii).G_TANKA_KBN Then GoTo Step_True
                    If .Zai(ii).GENTANKA <> PI_OneHd2.Zai(ii).GENTANKA Then GoTo Step_True
                    If .Zai(ii).GENKA <> PI_OneHd2.Zai(ii).GENKA Then GoTo Step_True
                    If .Zai(ii).BIKOU <> PI_OneHd2.Zai(ii).BIKOU Then GoTo Step_True
                Next

                ' Same positional check for the Bd rows; when both lists are empty (Count 0) the
                ' loop body never runs and the lists count as equal.
                For ii As Integer = 0 To (.Bd.Count - 1)
                    If .Bd(ii).LINE_NO <> PI_OneHd2.Bd(ii).LINE_NO Then GoTo Step_True
                    If .Bd(ii).LOT_NO <> PI_OneHd2.Bd(ii).LOT_NO Then GoTo Step_True
                    If .Bd(ii).LOT_RENBAN <> PI_OneHd2.Bd(ii).LOT_RENBAN Then GoTo Step_True
                    If .Bd(ii).HIN_CD <> PI_OneHd2.Bd(ii).HIN_CD Then GoTo Step_True
                    If .Bd(ii).GROUP_NO <> PI_OneHd2.Bd(ii).GROUP_NO Then GoTo Step_True
                    If .Bd(ii).DENKU_RM <> PI_OneHd2.Bd(ii).DENKU_RM Then GoTo Step_True
                    If .Bd(ii).HIN_NM1 <> PI_OneHd2.Bd(ii).HIN_NM1 Then GoTo Step_True
                    If .Bd(ii).KIKAKU <> PI_OneHd2.Bd(ii).KIKAKU Then GoTo Step_True
                    If .Bd(ii).SUNPOU_1 <> PI_OneHd2.Bd(ii).SUNPOU_1 Then GoTo Step_True
                    If .Bd(ii).KOUSA_1_P <> PI_OneHd2.Bd(ii).KOUSA_1_P Then GoTo Step_True
                    If .Bd(ii).KOUSA_1_N <> PI_OneHd2.Bd(ii).KOUSA_1_N Then GoTo Step_True
                    If .Bd(ii).SUNPOU_2 <> PI_OneHd2.Bd(ii).SUNPOU_2 Then GoTo Step_True
                    If .Bd(ii).KOUSA_2_P <> PI_OneHd2.Bd(ii).KOUSA_2_P Then GoTo Step_True
                    If .Bd(ii).KOUSA_2_N <> PI_OneHd2.Bd(ii).KOUSA_2_N Then GoTo Step_True
                    If .Bd(ii).SUNPOU_4 <> PI_OneHd2.Bd(ii).SUNPOU_4 Then GoTo Step_True
                    If .Bd(ii).KOUSA_4_P <> PI_OneHd2.Bd(ii).KOUSA_4_P Then GoTo Step_True
                    If .Bd(ii).KOUSA_4_N <> PI_OneHd2.Bd(ii).KOUSA_4_N Then GoTo Step_True
                    If .Bd(ii).TANI_JUR <> PI_OneHd2.Bd(ii).TANI_JUR Then GoTo Step_True
                    If .Bd(ii).SOUKO_CD <> PI_OneHd2.Bd(ii).SOUKO_CD Then GoTo Step_True
                    If .Bd(ii).SOUKO_RM <> PI_OneHd2.Bd(ii).SOUKO_RM Then GoTo Step_True
                    If .Bd(ii).INSU <> PI_OneHd2.Bd(ii).INSU Then GoTo Step_True
                    If .Bd(ii).JUR <> PI_OneHd2.Bd(ii).JUR Then GoTo Step_True
                    If .Bd(ii).G_TANKA_KBN <> PI_OneHd2.Bd(ii).G_TANKA_KBN Then GoTo Step_True
                    If .Bd(ii).SUR_TANI_NM <> PI_OneHd2.Bd(ii).SUR_TANI_NM Then GoTo Step_True
                    If .Bd(ii).GENTANKA <> PI_OneHd2.Bd(ii).GENTANKA Then GoTo Step_True
                    If .Bd(ii).GENKA <> PI_OneHd2.Bd(ii).GENKA Then GoTo Step_True
                    If .Bd(ii).BIKOU <> PI_OneHd2.Bd(ii).BIKOU Then GoTo Step_True
                    If .Bd(ii).JYU_NO <> PI_OneHd2.Bd(ii).JYU_NO Then GoTo Step_True
                    If .Bd(ii).JLINE_NO <> PI_OneHd2.Bd(ii).JLINE_NO Then GoTo Step_True
                Next
            End With

            ' Reached only when no header field, row count or row field differed.
            CompareDataList = 0

        Catch ex As Exception
            ' GetFrame(0) of a stack trace built here is this method's own frame, so the message
            ' is the exception text, a blank line, the declaring class name and the method name,
            ' each on its own line.
            Dim stFrm As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & stFrm.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & stFrm.GetMethod.Name
            ' An exception in any comparison gives -255 with PO_ErrMsg filled, instead of the 50
            ' set at entry.
            CompareDataList = -255

        End Try

' Target of every early exit; it sits after End Try, so a jump leaves the return value exactly as
' it was set before the jump (50 in this function).
Step_True:
    End Function

    ''' <summary>
    ''' Shows a value in a label as a whole number with thousands separators, red when negative and
    ''' black otherwise; a value that is not numeric blanks the label in black. Example: -1500 gives
    ''' "-1,500" in red, 2000000 gives "2,000,000" in black.
    ''' </summary>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label _
                                  , ByVal PI_Value As Object)

        ' A Nothing label makes the call a no-op, so callers need no check of their own.
        If PI_Label Is Nothing Then Exit Sub

        With PI_Label

            ' CDec is reached only after IsNumeric succeeds, so a non-numeric value never goes
            ' through the Decimal conversion.
            If IsNumeric(PI_Value) Then
                If CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If
            Else
                .ForeColor = Color.Black
            End If

            ' The text is cleared first so that a non-numeric value does not leave the previously
            ' shown entry's number on screen.
            .Text = ""
            If IsNumeric(PI_Value) Then
                Dim wk As String = PI_Label.Name
                ' The "#,##0" pattern shows no decimals, so a fractional value is displayed
                ' rounded to a whole number.
                .Text = Format(CDec(PI_Value), "#,##0")
            End If

        End With
    End Sub

    ''' <summary>リストデータから表示を行う</summary>
    Private Function RefreshRireki(ByRef PO_ErrMsg As String) As Integer

        ' Starts at -255 and becomes 0 only at the very end, so an exception or an early jump
        ' after a failed list load both return -255.
        RefreshRireki = -255

        Try

            PO_ErrMsg = ""

            ' Every value here comes from the single history entry selected by m_nRirekiPos; an
            ' index outside m_Rireki throws and is reported through the Catch below.
            With m_Rireki(m_nRirekiPos)
                ' KAKOU_FL 0 selects the Irai radio button; any other value selects Jisseki.
                If .KAKOU_FL = 0 Then
                    radKakouFl_Irai.Checked = True
                Else
                    radKakouFl_Jisseki.Checked = True
                End If

                ' The three dates are turned into slash-separated year/month/day text by
                ' Com06.ToYMDFormat before display.
                SlipDateLabel.Text = Com06.ToYMDFormat(.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ProcessCodeLabel.Text = .KAKOUSYU_CD
                ProcessNameLabel.Text = .KAKOUSYU_NM
                ProcessDeliveryLabel.Text = Com06.ToYMDFormat(.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                FinishDateLabel.Text = Com06.ToYMDFormat(.KANRYO_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                chkScrapFl.Checked = CBool(.SCRAP_FL)
                chkScrapJurGenkaPlus.Checked = .SCRAPJUR_GENKA_PLUS
                lblTanCd.Text = .TAN_CD
                lblTanRm.Text = .TAN_RM
                BusinessRemarksLabel.Text = .JIGYOU_RM
                lblGotantou.Text = .GOTANTOU
                DeliverySupplierCodeLabel.Text = .NOUNYU_CD
                DeliverySupplierName1Label.Text = .NOUNYU_NM1
                DeliverySupplierName2Label.Text = .NOUNYU_NM2
                ' The remark and note fields are not shown in labels but copied into the shared
                ' g_SyosaiKoumoku object, which the details button below reflects.
                g_SyosaiKoumoku.KakouSyosai_Remarks_1 = .REMARKS_1
                g_SyosaiKoumoku.KakouSyosai_Remarks_2 = .REMARKS_2
                g_SyosaiKoumoku.KakouSyosai_Remarks_3 = .REMARKS_3
                g_SyosaiKoumoku.KakouSyosai_Remarks_4 = .REMARKS_4
                g_SyosaiKoumoku.KakouSyosai_Remarks_5 = .REMARKS_5
                g_SyosaiKoumoku.KakouSyosai_Remarks_6 = .REMARKS_6
                g_SyosaiKoumoku.KakouSyosai_Remarks_7 = .REMARKS_7
                g_SyosaiKoumoku.KakouSyosai_Remarks_8 = .REMARKS_8
                g_SyosaiKoumoku.KakouSyosai_Remarks_9 = .REMARKS_9
                g_SyosaiKoumoku.KakouSyosai_Remarks_10 = .REMARKS_10
                g_SyosaiKoumoku.KakouSyosai_Remarks_11 = .REMARKS_11
                g_SyosaiKoumoku.KakouSyosai_Remarks_12 = .REMARKS_12
                g_SyosaiKoumoku.HeaderNote = .HD_BIKOU
                ' GetLength runs after all thirteen fields are assigned and before bInputData is
                ' read, and that flag picks the MemoOn or MemoOff colour for btnSyosai.
                g_SyosaiKoumoku.GetLength()
                If g_SyosaiKoumoku.bInputData = False Then
                    btnSyosai.BackColor = CtlDef.btnColorMemoOff
                Else
                    btnSyosai.BackColor = CtlDef.btnColorMemoOn
                End If

            End With

            ' Called before the Zai and Bd lists of this entry are loaded into the form.
            ZaiFieldClear_On_DataInput()
            ' A nonzero return from either loader jumps to Step_True, leaving -255 and whatever
            ' message the loader wrote into PO_ErrMsg; the Bd list is not loaded when the Zai load
            ' fails.
            If SetZaiFromList(m_Rireki(m_nRirekiPos).Zai, PO_ErrMsg) <> 0 Then GoTo Step_True
            If SetSpdFromList(m_Rireki(m_nRirekiPos).Bd, PO_ErrMsg) <> 0 Then GoTo Step_True

            With m_Rireki(m_nRirekiPos)

                ' The notice label is visible only for an entry whose log kind is Delete, and
                ' hidden for every other kind.
                lblNotice.Visible = (.LOG_FL = FKDef.genmLogKbn.Delete)

                ' Totals and scrap figures all go through SetNumericLabelText, so negatives appear
                ' in red and non-numeric values leave the label blank.
                SetNumericLabelText(lblZaiInsuSum, .ZAI_INSU_Sum)
                SetNumericLabelText(lblZaiJurSum, .ZAI_JUR_Sum)
                SetNumericLabelText(lblSeiInsuSum, .SEI_INSU_Sum)
                SetNumericLabelText(lblSeiJurSum, .SEI_JUR_Sum)
                SetNumericLabelText(lblScrapJur, .SCRAP_JUR)
                SetNumericLabelText(lblScrapGentanka, .SCRAP_GENTANKA)
                SetNumericLabelText(lblScrapGenka, .SCRAP_GENKA)
            End With

            ' The position is shown 1-based: m_nRirekiPos 0 displays "1".
            lblRirekiPos.Text = CStr(m_nRirekiPos + 1)
            InputPersonRemarksLabel.Text = m_Rireki(m_nRirekiPos).INPMAN_RM
            MaintenanceDateLabel.Text = m_Rireki(m_nRirekiPos).MNT_YMD
            With lblLogFl
                ' LOG_FL 0 marks the current record, kept apart from the Insert, Update and Delete
                ' kinds; any other value shows (不明) in black.
                Select Case m_Rireki(m_nRirekiPos).LOG_FL
                    Case FKDef.genmLogKbn.Insert
                        .Text = "新規"
                        .ForeColor = Color.Green
                    Case FKDef.genmLogKbn.Update
                        .Text = "修正後"
                        .ForeColor = Color.Blue
                    Case FKDef.genmLogKbn.Delete
                        .Text = "削除前"
                        .ForeColor = Color.Red
                    Case 0
                        .Text = "現在"
                        .ForeColor = Color.Black
                    Case Else
                        .Text = "(不明)"
                        .ForeColor = Color.Black
                End Select
            End With

            ' Bold marks a move that is possible. With three entries, position 0 leaves
            ' First/Previous plain and Next/Last bold, position 2 the reverse, and position 1
            ' bolds all four; with a single entry all four stay plain.
            If m_nRirekiPos > 0 Then
                btnMoveFirst.Font = m_fntBold
                btnMovePrevious.Font = m_fntBold
            Else
                btnMoveFirst.Font = m_fntUnBold
                btnMovePrevious.Font = m_fntUnBold
            End If
            If m_nRirekiPos < m_Rireki.Count - 1 Then
                btnMoveLast.Font = m_fntBold
                btnMoveNext.Font = m_fntBold
            Else
                btnMoveLast.Font = m_fntUnBold
                btnMoveNext.Font = m_fntUnBold
            End If

            MaintenanceProgramIdLabel.Text = m_Rireki(m_nRirekiPos).MNT_PG_ID
            MaintenancePcNameLabel.Text = m_Rireki(m_nRirekiPos).MNT_PC_NM

            ' Success is set only after every control has been updated from the entry.
            RefreshRireki = 0

        Catch ex As Exception
            ' Same message layout as in CompareDataList; the return value keeps the -255 set at
            ' entry.
            Dim stFrm As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                      & ControlChars.CrLf _
                      & stFrm.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                      & stFrm.GetMethod.Name

        End Try

' Early-exit target after End Try; reached by a jump, the function returns -255.
Step_True:
    End Function
End Class
