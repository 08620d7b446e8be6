' Copies the saved condition record held in m_curJoken back onto the form's controls, so a stored
' output setting can be shown and edited. GetSyosaiJoken reads the record field by field in a
' fixed order. It sets the combos and checkboxes, then the summary-type labels, then rebuilds the
' active spreadsheet sheet's columns from the Hyoji lists. It then fills the filter boxes grouped
' by the Hd_, K_, Z_ and N_ prefixes, and finally sets panel visibility from SyukeiGokei. It
' returns 0 on success, or -255 with a message in PO_ErrMsg.
Partial Public Class OutputItemForm
    Inherits Form

    ''' <summary>
    ''' No exception escapes this method, so the caller has to check the return value. m_curJoken
    ''' must be set before the call; otherwise the first access throws and the result is -255.
    ''' </summary>
    Private Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer
        ' The failure code is preset so that an exception at any step leaves -255 as the result;
        ' only the last statement of the Try replaces it with 0.
        GetSyosaiJoken = -255

        ' Everything inside the Try shares one Catch, so a failure at any control stops the
        ' filling there. Controls set before it keep their new values, and later ones keep
        ' whatever they showed before.
        Try

            With m_curJoken

                ' The three key combos are set from Key(1) to Key(3); index 0 of Key is not read
                ' here.
                FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)
                ' GokeiOn is indexed 1 to 3 for the three per-key total checkboxes, while index 0
                ' feeds the overall-total checkbox set further down.
                TotalCheck1.Checked = .GokeiOn(1)
                TotalCheck2.Checked = .GokeiOn(2)
                TotalCheck3.Checked = .GokeiOn(3)

                ' The same SyukeiGokei flag decides which panels are shown at the end of the
                ' method, so the caption and the panel layout always agree.
                If (.SyukeiGokei = True) Then
                    lblSyukeiType.Text = "合計表"
                Else
                    lblSyukeiType.Text = "明細表"
                End If

                ' Only 1, 2 and 3 get their own captions; any other LineCount, including 0 or a
                ' value above 4, falls into the four-line caption.
                If (.LineCount = 1) Then
                    lblLineCount.Text = "１行形式"
                ElseIf (.LineCount = 2) Then
                    lblLineCount.Text = "２行形式"
                ElseIf (.LineCount = 3) Then
                    lblLineCount.Text = "３行形式"
                Else
                    lblLineCount.Text = "４行形式"
                End If

                ' An unrecognized GokeiType blanks the label rather than raising, so the rest of
                ' the record can still be shown.
                Select Case .GokeiType
                    Case CellDefinitions.enmGokeiType.Kansei
                        lblGoukeSyukeiTyp.Text = "完成品"
                    Case CellDefinitions.enmGokeiType.Kousei
                        lblGoukeSyukeiTyp.Text = "構成品"
                    Case CellDefinitions.enmGokeiType.Zairyo
                        lblGoukeSyukeiTyp.Text = "材料"
                    Case CellDefinitions.enmGokeiType.Nyuko
                        lblGoukeSyukeiTyp.Text = "入庫"
                    Case Else
                        lblGoukeSyukeiTyp.Text = ""
                End Select

                ' Index 0 of GokeiOn drives the overall-total checkbox, separate from the per-key
                ' entries 1 to 3 used above.
                chkSouGokeiOn.Checked = .GokeiOn(0)

                'スプレッドの設定
                spdOutputItem.ActiveSheetIndex = .LineCount - 1
                ' The sheet is picked as LineCount minus one, so a two-line layout uses sheet
                ' index 1. Only that sheet is rebuilt; the other sheets keep whatever columns they
                ' had.
                With spdOutputItem.ActiveSheet

                    ' Existing columns are removed first, so columns from a previously loaded
                    ' record never remain beside the new ones.
                    .Columns.Clear()

                    ' Columns.Add is skipped for an empty Hyoji_1, leaving the sheet with no
                    ' columns; the fill loop below then runs zero times.
                    If (m_curJoken.Hyoji_1.Count > 0) Then
                        ' Hyoji_1 alone decides the column count: for example, 5 entries give 5
                        ' columns, inserted starting at position 0.
                        .Columns.Add(0, m_curJoken.Hyoji_1.Count)
                    End If

                    For i = 0 To m_curJoken.Hyoji_1.Count - 1
                        ' Each cell keeps the item ID in Tag and the display name in Text, so the
                        ' visible caption and its identifier stay in the same cell.
                        .Cells(0, i).Tag = m_curJoken.Hyoji_1(i).ID
                        .Cells(0, i).Text = m_curJoken.Hyoji_1(i).JpnNm

                        ' Rows below the first are filled only as far as LineCount reaches; for
                        ' LineCount 3, column i gets Hyoji_1(i), Hyoji_2(i) and Hyoji_3(i) in rows
                        ' 0 to 2. Hyoji_2 to Hyoji_4 are indexed with the same i, so each list in
                        ' use needs at least as many entries as Hyoji_1, or the index error sends
                        ' control to the Catch.
                        If m_curJoken.LineCount = 2 Then
                            .Cells(1, i).Tag = m_curJoken.Hyoji_2(i).ID
                            .Cells(1, i).Text = m_curJoken.Hyoji_2(i).JpnNm
                        End If

                        If m_curJoken.LineCount = 3 Then
                            .Cells(1, i).Tag = m_curJoken.Hyoji_2(i).ID
                            .Cells(1, i).Text = m_curJoken.Hyoji_2(i).JpnNm

                            .Cells(2, i).Tag = m_curJoken.Hyoji_3(i).ID
                            .Cells(2, i).Text = m_curJoken.Hyoji_3(i).JpnNm
                        End If

                        If m_curJoken.LineCount = 4 Then
                            .Cells(1, i).Tag = m_curJoken.Hyoji_2(i).ID
                            .Cells(1, i).Text = m_curJoken.Hyoji_2(i).JpnNm

                            .Cells(2, i).Tag = m_curJoken.Hyoji_3(i).ID
                            .Cells(2, i).Text = m_curJoken.Hyoji_3(i).JpnNm

                            .Cells(3, i).Tag = m_curJoken.Hyoji_4(i).ID
                            .Cells(3, i).Text = m_curJoken.Hyoji_4(i).JpnNm
                        End If

                    Next

                    ' Widths are sized after all rows are filled, so the preferred width accounts
                    ' for the longest caption in any row of the column.
                    For i = 0 To .ColumnCount - 1
                        .Columns(i).Width = .Columns(i).GetPreferredWidth
                    Next

                End With
                ' The nested With has ended here, so the leading dot again refers to m_curJoken.
                chkPrdState_Mi.Checked = .PrdState_Mi
                chkPrdState_Start.Checked = .PrdState_Start
                chkPrdState_Finish.Checked = .PrdState_Finish

                ' The DenNo and JyuNo range values are copied straight into Text with no
                ' conversion or check, unlike the numeric boxes further down.
                txtDenNoFr.Text = .DenNoFr
                txtDenNoTo.Text = .DenNoTo
                OrderNoFromBox.Text = .JyuNoFr
                OrderNoToBox.Text = .JyuNoTo
                txtKanseihinCd.Text = .KanseihinCd
                ' CdCheck runs right after Text is assigned, so it works on the code just
                ' restored; the same set-then-check pair repeats for every code box below.
                txtKanseihinCd.CdCheck()
                txtHd_LotNo.Text = .Hd_LotNo_Like
                txtKanseihinNm.Text = .KanseihinNm_Like
                ' Numeric conditions are stored as strings. A blank or whitespace-only value
                ' clears the box instead of converting it, because converting an empty string to
                ' Decimal? would throw. A value such as "12.5" sets Value to 12.5, while a
                ' non-numeric string throws on the conversion and ends the method with -255.
                If Trim(.Hd_Sunpou_1) = "" Then
                    txtHd_Sunpou_1.Text = ""
                Else
                    txtHd_Sunpou_1.Value = CType(.Hd_Sunpou_1, Decimal?)
                End If
                If Trim(.Hd_Sunpou_2) = "" Then
                    txtHd_Sunpou_2.Text = ""
                Else
                    txtHd_Sunpou_2.Value = CType(.Hd_Sunpou_2, Decimal?)
                End If
                If Trim(.Hd_Sunpou_3) = "" Then
                    txtHd_Sunpou_3.Text = ""
                Else
                    txtHd_Sunpou_3.Value = CType(.Hd_Sunpou_3, Decimal?)
                End If
                If Trim(.Hd_Sunpou_4) = "" Then
                    txtHd_Sunpou_4.Text = ""
                Else
                    txtHd_Sunpou_4.Value = CType(.Hd_Sunpou_4, Decimal?)
                End If

                ' The business combo uses the same trailing arguments as the three key combos.
                FK04_GetComboSelectIndex(BusinessComboBox, .JigyouCd, True, 0, 0)
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()
                txtHd_SoukoCd.Text = .Hd_SoukoCd
                txtHd_SoukoCd.CdCheck()
                txtMemo.Text = .Memo_Like
                ' Each From and To is handled independently by the blank-or-convert rule, so one
                ' side of a range can be empty while the other holds a number.
                If Trim(.Hd_InsuFr) = "" Then
                    txtHd_InsuFr.Text = ""
                Else
                    txtHd_InsuFr.Value = CType(.Hd_InsuFr, Decimal?)
                End If
                If Trim(.Hd_InsuTo) = "" Then
                    txtHd_InsuTo.Text = ""
                Else
                    txtHd_InsuTo.Value = CType(.Hd_InsuTo, Decimal?)
                End If
                If Trim(.Hd_JurFr) = "" Then
                    txtHd_JurFr.Text = ""
                Else
                    txtHd_JurFr.Value = CType(.Hd_JurFr, Decimal?)
                End If
                If Trim(.Hd_JurTo) = "" Then
                    txtHd_JurTo.Text = ""
                Else
                    txtHd_JurTo.Value = CType(.Hd_JurTo, Decimal?)
                End If
                If Trim(.Hd_InsuTankaFr) = "" Then
                    txtHd_InsuTankaFr.Text = ""
                Else
                    txtHd_InsuTankaFr.Value = CType(.Hd_InsuTankaFr, Decimal?)
                End If
                If Trim(.Hd_InsuTankaTo) = "" Then
                    txtHd_InsuTankaTo.Text = ""
                Else
                    txtHd_InsuTankaTo.Value = CType(.Hd_InsuTankaTo, Decimal?)
                End If
                If Trim(.Hd_JurTankaFr) = "" Then
                    txtHd_JurTankaFr.Text = ""
                Else
                    txtHd_JurTankaFr.Value = CType(.Hd_JurTankaFr, Decimal?)
                End If
                If Trim(.Hd_JurTankaTo) = "" Then
                    txtHd_JurTankaTo.Text = ""
                Else
                    txtHd_JurTankaTo.Value = CType(.Hd_JurTankaTo, Decimal?)
                End If
                If Trim(.Hd_KinFr) = "" Then
                    txtHd_KinFr.Text = ""
                Else
                    txtHd_KinFr.Value = CType(.Hd_KinFr, Decimal?)
                End If
                If Trim(.Hd_KinTo) = "" Then
                    txtHd_KinTo.Text = ""
                Else
                    txtHd_KinTo.Value = CType(.Hd_KinTo, Decimal?)
                End If
                txtInpman.Text = .InpmanCd
                txtInpman.CdCheck()
                txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()
                txtHinmei.Text = .Hinmei_Like
                SpecTextBox.Text = .HinNm2_Like
                txtLotNo.Text = .LotNo_Like
                ' The K_, Z_ and N_ groups below share one layout. Each has a warehouse code with
                ' CdCheck, four Sunpou values, then From/To pairs for Insu, Jur, Tanka and Kin,
                ' all using the blank-or-convert rule. The Hd_ group above has InsuTanka and
                ' JurTanka pairs in place of Tanka.
                txtK_SoukoCd.Text = .K_SoukoCd
                txtK_SoukoCd.CdCheck()
                If Trim(.K_Sunpou_1) = "" Then
                    txtK_Sunpou_1.Text = ""
                Else
                    txtK_Sunpou_1.Value = CType(.K_Sunpou_1, Decimal?)
                End If
                If Trim(.K_Sunpou_2) = "" Then
                    txtK_Sunpou_2.Text = ""
                Else
                    txtK_Sunpou_2.Value = CType(.K_Sunpou_2, Decimal?)
                End If
                If Trim(.K_Sunpou_3) = "" Then
                    txtK_Sunpou_3.Text = ""
                Else
                    txtK_Sunpou_3.Value = CType(.K_Sunpou_3, Decimal?)
                End If
                If Trim(.K_Sunpou_4) = "" Then
                    txtK_Sunpou_4.Text = ""
                Else
                    txtK_Sunpou_4.Value = CType(.K_Sunpou_4, Decimal?)
                End If
                If Trim(.K_InsuFr) = "" Then
                    txtK_InsuFr.Text = ""
                Else
                    txtK_InsuFr.Value = CType(.K_InsuFr, Decimal?)
                End If
                If Trim(.K_InsuTo) = "" Then
                    txtK_InsuTo.Text = ""
                Else
                    txtK_InsuTo.Value = CType(.K_InsuTo, Decimal?)
                End If
                If Trim(.K_JurFr) = "" Then
                    txtK_JurFr.Text = ""
                Else
                    txtK_JurFr.Value = CType(.K_JurFr, Decimal?)
                End If
                If Trim(.K_JurTo) = "" Then
                    txtK_JurTo.Text = ""
                Else
                    txtK_JurTo.Value = CType(.K_JurTo, Decimal?)
                End If
                If Trim(.K_TankaFr) = "" Then
                    txtK_TankaFr.Text = ""
                Else
                    txtK_TankaFr.Value = CType(.K_TankaFr, Decimal?)
                End If
                If Trim(.K_TankaTo) = "" Then
                    txtK_TankaTo.Text = ""
                Else
                    txtK_TankaTo.Value = CType(.K_TankaTo, Decimal?)
                End If
                If Trim(.K_KinFr) = "" Then
                    txtK_KinFr.Text = ""
                Else
                    txtK_KinFr.Value = CType(.K_KinFr, Decimal?)
                End If
                If Trim(.K_KinTo) = "" Then
                    txtK_KinTo.Text = ""
                Else
                    txtK_KinTo.Value = CType(.K_KinTo, Decimal?)
                End If
                txtZ_SoukoCd.Text = .Z_SoukoCd
                txtZ_SoukoCd.CdCheck()
                If Trim(.Z_Sunpou_1) = "" Then
                    txtZ_Sunpou_1.Text = ""
                Else
                    txtZ_Sunpou_1.Value = CType(.Z_Sunpou_1, Decimal?)
                End If
                If Trim(.Z_Sunpou_2) = "" Then
                    txtZ_Sunpou_2.Text = ""
                Else
                    txtZ_Sunpou_2.Value = CType(.Z_Sunpou_2, Decimal?)
                End If
                If Trim(.Z_Sunpou_3) = "" Then
                    txtZ_Sunpou_3.Text = ""
                Else
                    txtZ_Sunpou_3.Value = CType(.Z_Sunpou_3, Decimal?)
                End If
                If Trim(.Z_Sunpou_4) = "" Then
                    txtZ_Sunpou_4.Text = ""
                Else
                    txtZ_Sunpou_4.Value = CType(.Z_Sunpou_4, Decimal?)
                End If
                If Trim(.Z_InsuFr) = "" Then
                    txtZ_InsuFr.Text = ""
                Else
                    txtZ_InsuFr.Value = CType(.Z_InsuFr, Decimal?)
                End If
                If Trim(.Z_InsuTo) = "" Then
                    txtZ_InsuTo.Text = ""
                Else
                    txtZ_InsuTo.Value = CType(.Z_InsuTo, Decimal?)
                End If
                If Trim(.Z_JurFr) = "" Then
                    txtZ_JurFr.Text = ""
                Else
                    txtZ_JurFr.Value = CType(.Z_JurFr, Decimal?)
                End If
                If Trim(.Z_JurTo) = "" Then
                    txtZ_JurTo.Text = ""
                Else
                    txtZ_JurTo.Value = CType(.Z_JurTo, Decimal?)
                End If
                If Trim(.Z_TankaFr) = "" Then
                    txtZ_TankaFr.Text = ""
                Else
                    txtZ_TankaFr.Value = CType(.Z_TankaFr, Decimal?)
                End If
                If Trim(.Z_TankaTo) = "" Then
                    txtZ_TankaTo.Text = ""
                Else
                    txtZ_TankaTo.Value = CType(.Z_TankaTo, Decimal?)
                End If
                If Trim(.Z_KinFr) = "" Then
                    txtZ_KinFr.Text = ""
                Else
                    txtZ_KinFr.Value = CType(.Z_KinFr, Decimal?)
                End If
                If Trim(.Z_KinTo) = "" Then
                    txtZ_KinTo.Text = ""
                Else
                    txtZ_KinTo.Value = CType(.Z_KinTo, Decimal?)
                End If
                txtN_SoukoCd.Text = .N_SoukoCd
                txtN_SoukoCd.CdCheck()
                If Trim(.N_Sunpou_1) = "" Then
                    txtN_Sunpou_1.Text = ""
                Else
                    txtN_Sunpou_1.Value = CType(.N_Sunpou_1, Decimal?)
                End If
                If Trim(.N_Sunpou_2) = "" Then
                    txtN_Sunpou_2.Text = ""
                Else
                    txtN_Sunpou_2.Value = CType(.N_Sunpou_2, Decimal?)
                End If
                If Trim(.N_Sunpou_3) = "" Then
                    txtN_Sunpou_3.Text = ""
                Else
                    txtN_Sunpou_3.Value = CType(.N_Sunpou_3, Decimal?)
                End If
                If Trim(.N_Sunpou_4) = "" Then
                    txtN_Sunpou_4.Text = ""
                Else
                    txtN_Sunpou_4.Value = CType(.N_Sunpou_4, Decimal?)
                End If
                If Trim(.N_InsuFr) = "" Then
                    txtN_InsuFr.Text = ""
                Else
                    txtN_InsuFr.Value = CType(.N_InsuFr, Decimal?)
                End If
                If Trim(.N_InsuTo) = "" Then
                    txtN_InsuTo.Text = ""
                Else
                    txtN_InsuTo.Value = CType(.N_InsuTo, Decimal?)
                End If
                If Trim(.N_JurFr) = "" Then
                    txtN_JurFr.Text = ""
                Else
                    txtN_JurFr.Value = CType(.N_JurFr, Decimal?)
                End If
                If Trim(.N_JurTo) = "" Then
                    txtN_JurTo.Text = ""
                Else
                    txtN_JurTo.Value = CType(.N_JurTo, Decimal?)
                End If
                If Trim(.N_TankaFr) = "" Then
                    txtN_TankaFr.Text = ""
                Else
                    txtN_TankaFr.Value = CType(.N_TankaFr, Decimal?)
                End If
                If Trim(.N_TankaTo) = "" Then
                    txtN_TankaTo.Text = ""
                Else
                    txtN_TankaTo.Value = CType(.N_TankaTo, Decimal?)
                End If
                If Trim(.N_KinFr) = "" Then
                    txtN_KinFr.Text = ""
                Else
                    txtN_KinFr.Value = CType(.N_KinFr, Decimal?)
                End If
                If Trim(.N_KinTo) = "" Then
                    txtN_KinTo.Text = ""
                Else
                    txtN_KinTo.Value = CType(.N_KinTo, Decimal?)
                End If
                ' Unlike the other combo calls, this one passes -1 as the fourth argument to
                ' FK04_GetComboSelectIndex.
                FK04_GetComboSelectIndex(ProductTypeComboBox, .HinSyuCd, True, -1, 0)
                txtSirskCd.Text = .SirskCd
                txtSirskCd.CdCheck()
                txtBikou.Text = .Bikou_Like
                ' Mark is compared as a string. "1" selects the Ari button, "0" the Nasi button,
                ' and anything else, including an empty string, selects All.
                If .Mark = "1" Then
                    radMarkAri.Checked = True
                ElseIf .Mark = "0" Then
                    radMarkNasi.Checked = True
                Else
                    radMarkAll.Checked = True
                End If
                ' This value can be overridden below: when SyukeiGokei is True, the box is forced
                ' unchecked and disabled regardless of KaiPage.
                chkKaiPage.Checked = .KaiPage

                txtDesignSheetNm.Text = .DesignSheetNm
                ' The box shows one less than the stored count, so a stored PageRowCount of 51
                ' appears as 50.
                txtPageRowCount.Value = (.PageRowCount - 1)
                txtDataStartLine.Value = .DataStartLine

                ' The five HinKbn boxes are set without CdCheck, unlike the neighbouring code
                ' boxes.
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5

                txtHinBnrCd1.Text = .HinBnrCd1
                txtHinBnrCd1.CdCheck()
                txtHinBnrCd2.Text = .HinBnrCd2
                txtHinBnrCd2.CdCheck()
                txtHinBnrCd3.Text = .HinBnrCd3
                txtHinBnrCd3.CdCheck()
                txtHinBnrCd4.Text = .HinBnrCd4
                txtHinBnrCd4.CdCheck()
                txtHinBnrCd5.Text = .HinBnrCd5
                txtHinBnrCd5.CdCheck()
                txtHinBnrCd6.Text = .HinBnrCd6
                txtHinBnrCd6.CdCheck()

                txtKousyuCd.Text = .KousyuCd
                txtKousyuCd.CdCheck()

                txtKeijouCd.Text = .KeijouCd
                txtKeijouCd.CdCheck()

                ' Panel state is applied last, after every control above has been filled. For a
                ' total report, the item-total panel fills its container and the page-break option
                ' is locked off. pnlMeisaiOff appears only when GokeiType is Kansei.
                If .SyukeiGokei Then
                    'サブフォームのコントロール設定
                    pnlKoumokuGoukei.Dock = DockStyle.Fill
                    lblKoumokuGoukei.Dock = DockStyle.Fill

                    pnlKoumokuGoukei.Visible = True
                    chkKaiPage.BackColor = CtlDef.lockedBackColor
                    chkKaiPage.Enabled = False
                    ' Checked is cleared after KaiPage was applied earlier, so a total report
                    ' never keeps a page-break setting.
                    chkKaiPage.Checked = False

                    If .GokeiType = CellDefinitions.enmGokeiType.Kansei Then
                        pnlMeisaiOff.Dock = DockStyle.Fill
                        lblMeisaiOff.Dock = DockStyle.Fill
                        pnlMeisaiOff.Visible = True
                    Else
                        pnlMeisaiOff.Visible = False
                    End If
                Else
                    ' In the detail case both panels are hidden and the checkbox is re-enabled,
                    ' but its Checked value stays as restored from KaiPage. The transparent colour
                    ' undoes the locked colour left by an earlier total load.
                    pnlKoumokuGoukei.Visible = False
                    pnlMeisaiOff.Visible = False
                    chkKaiPage.BackColor = Color.Transparent
                    chkKaiPage.Enabled = True
                End If

            End With
            ' Reached only if every assignment above succeeded; this is the only place the result
            ' becomes 0.
            GetSyosaiJoken = 0

        Catch exp As Exception
            ' A fresh StackTrace is taken here, so frame 0 is this method itself. The message
            ' therefore names OutputItemForm and GetSyosaiJoken, not the member where the
            ' exception arose, and the result stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf &
                        st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf &
                        st.GetFrame(0).GetMethod().Name
        End Try

    End Function

End Class
