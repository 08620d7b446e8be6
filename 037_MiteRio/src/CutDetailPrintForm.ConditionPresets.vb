Option Explicit On

Partial Public Class CutDetailPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies m_curJoken onto the screen, which is the reverse of SetSyosaiJoken. A condition saved
    ''' by SetSyosaiJoken should come back as the same screen state.
    ''' </summary>
    Private Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when every field is loaded and -255 on any exception, with the message in
        ' PO_ErrMsg.
        GetSyosaiJoken = -255

        Try
            With m_curJoken
                ' Each sort-key combo is positioned from the stored key, which SetSyosaiJoken
                ' records as the selected item's text.
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                ' GokeiOn(1) to GokeiOn(3) are the subtotal flags for sort keys 1 to 3, and
                ' GokeiOn(0) is the grand-total flag set below.
                SubtotalCheckBox1.Checked = .GokeiOn(1)
                SubtotalCheckBox2.Checked = .GokeiOn(2)
                SubtotalCheckBox3.Checked = .GokeiOn(3)

                lblSyukeiType.Text = "明細表"
                ' The label text is the only place the layout is kept on screen. SetSyosaiJoken
                ' maps "２行形式" back to 2 and any other text to 1.
                If .LineCount = 1 Then
                    lblLineCount.Text = "１行形式"
                Else
                    lblLineCount.Text = "２行形式"
                End If
                GrandTotalCheckBox.Checked = .GokeiOn(0)

                ' Sheet 0 holds the one-line layout and sheet 1 the two-line layout.
                spdOutputItem.ActiveSheetIndex = .LineCount - 1
                Dim spdSheet As FarPoint.Win.Spread.SheetView
                spdSheet = spdOutputItem.ActiveSheet

                spdSheet.Columns.Clear()
                ' Columns are added only when there are first-line items. With none, the sheet is
                ' left with no columns and SetSyosaiJoken saves no output items.
                If .DisplayLine1Items.Count > 0 Then
                    spdSheet.Columns.Add(0, .DisplayLine1Items.Count)
                End If
                For i As Integer = 0 To .DisplayLine1Items.Count - 1
                    ' The item ID kept in Tag is read back by SetSyosaiJoken. A cell with no Tag
                    ' makes that save throw.
                    spdSheet.Cells(0, i).Tag = .DisplayLine1Items(i).ID
                    spdSheet.Cells(0, i).Text = .DisplayLine1Items(i).JpnNm

                    ' Second-line items are read with the same index as the first line. In the
                    ' two-line layout, DisplayLine2Items therefore needs at least as many entries
                    ' as DisplayLine1Items.
                    If .LineCount = 2 Then
                        spdSheet.Cells(1, i).Tag = .DisplayLine2Items(i).ID
                        spdSheet.Cells(1, i).Text = .DisplayLine2Items(i).JpnNm
                    End If
                Next
                '列幅の再計算
                For i As Integer = 0 To spdSheet.ColumnCount - 1
                    ' Widths are computed after the texts are set, so each column fits its item
                    ' name.
                    spdSheet.Columns(i).Width = spdSheet.Columns(i).GetPreferredWidth()
                Next

                '伝票Noの範囲設定
                txtDenNoFr.Text = .DenNoFr
                txtDenNoTo.Text = .DenNoTo
                '出荷倉庫コード
                txtSyuSoukoCd.Text = .SoukoCd : txtSyuSoukoCd.CdCheck()
                '事業
                FK04.FK04_GetComboSelectIndex(BusinessCombo, .JigyouCd, True, 0, 0)
                '部課コード
                txtBukaCd.Text = .BukaCd : txtBukaCd.CdCheck()
                '担当者コード
                txtTanCd.Text = .TanCd : txtTanCd.CdCheck()
                '受注No
                OrderNoFromBox.Text = .JyuNoFr
                OrderNoToBox.Text = .JyuNoTo
                '入力担当者
                txtInpman.Text = .InpmanCd : txtInpman.CdCheck()
                '伝区
                FK04.FK04_GetComboSelectIndex(cboDenkuRm, .DenkuCd, True, 0, 0)
                '商品
                txtHinCdFr.Text = .HinCdFr : txtHinCdFr.CdCheck()
                txtHinCdTo.Text = .HinCdTo : txtHinCdTo.CdCheck()
                '品名
                txtHinmei.Text = .Hinmei_Like
                '規格
                txtKikaku.Text = .HinNm2_Like
                '重量
                If Trim(.JurFr) = "" Then
                    txtJurFr.Text = ""
                Else
                    txtJurFr.Value = CType(.JurFr, Decimal)
                End If

                If Trim(.JurTo) = "" Then
                    txtJurTo.Text = ""
                Else
                    txtJurTo.Value = CType(.JurTo, Decimal)
                End If
                '員数
                If Trim(.InsuFr) = "" Then
                    txtInsuFr.Text = ""
                Else
                    txtInsuFr.Value = CType(.InsuFr, Decimal)
                End If

                If Trim(.InsuTo) = "" Then
                    txtInsuTo.Text = ""
                Else
                    txtInsuTo.Value = CType(.InsuTo, Decimal)
                End If
                '単価
                If Trim(.TankaFr) = "" Then
                    txtTankaFr.Text = ""
                Else
                    txtTankaFr.Value = CType(.TankaFr, Decimal)
                End If

                If Trim(.TankaTo) = "" Then
                    txtTankaTo.Text = ""
                Else
                    txtTankaTo.Value = CType(.TankaTo, Decimal)
                End If
                '金額
                If Trim(.KinFr) = "" Then
                    txtKinFr.Text = ""
                Else
                    txtKinFr.Value = CType(.KinFr, Decimal)
                End If

                If Trim(.KinTo) = "" Then
                    txtKinTo.Text = ""
                Else
                    txtKinTo.Value = CType(.KinTo, Decimal)
                End If
                '備考
                txtBikou.Text = .Bikou_Like
                '品区分1～5
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                '品分類1～6
                txtHinBnrCd1.Text = .HinBnrCd1 : txtHinBnrCd1.CdCheck()
                txtHinBnrCd2.Text = .HinBnrCd2 : txtHinBnrCd2.CdCheck()
                txtHinBnrCd3.Text = .HinBnrCd3 : txtHinBnrCd3.CdCheck()
                txtHinBnrCd4.Text = .HinBnrCd4 : txtHinBnrCd4.CdCheck()
                txtHinBnrCd5.Text = .HinBnrCd5 : txtHinBnrCd5.CdCheck()
                txtHinBnrCd6.Text = .HinBnrCd6 : txtHinBnrCd6.CdCheck()

                chkKaiPage.Checked = .KaiPage
                txtDesignSheetNm.Text = .DesignSheetNm

                ' The stored row count is one more than the value shown, and SetSyosaiJoken adds
                ' the one back. For example, a stored 31 shows as 30.
                txtPageRowCount.Value = CType(.PageRowCount - 1, Decimal)

                txtDataStartLine.Value = CType(.DataStartLine, Decimal)

            End With

            pnlKoumokuGoukei.Visible = False

            chkKaiPage.BackColor = Color.Transparent
            chkKaiPage.Enabled = True

            ' This is reached only after every field has been assigned without an exception.
            GetSyosaiJoken = 0
            Exit Function
        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when all checks pass. Otherwise returns -255 after focusing the offending control.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ErrCheck = -255

        Try

            ' Validation failures show their own message and leave this empty, so callers do not
            ' show a second message.
            PO_ErrMsg = ""

            ' The trimmed text is written back, so the saved condition holds the trimmed value.
            txtHinmei.Text = Trim(txtHinmei.Text)
            txtBikou.Text = Trim(txtBikou.Text)


            'ソートキーをチェックする。
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替えの選択が重複しています。", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 _
            Or (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                Me.ActiveControl = cboKey3
                MessageBox.Show("並べ替えの選択が重複しています。", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替え３を指定する場合は並べ替え２を指定してください", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            '伝票No
            If txtDenNoFr.Text <> "" And txtDenNoTo.Text <> "" Then
                ' Slip numbers are compared as integers. Non-numeric text throws, and the
                ' exception handler turns it into the error message.
                If CType(txtDenNoFr.Text, Integer) > CType(txtDenNoTo.Text, Integer) Then
                    ' The tab holding the field is selected first so that the focus moves to a
                    ' visible control.
                    MainTabs.SelectTab(0)
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '受注No
            If Trim(OrderNoFromBox.Text) <> "" And Trim(OrderNoToBox.Text) <> "" Then
                ' Left-padding to nine characters right-aligns the numbers, so a text compare
                ' orders them by value. For example, "       99" sorts before "      100", whereas
                ' "99" would sort after "100". SetSyosaiJoken stores the same padded form.
                If OrderNoFromBox.Text.PadLeft(9) > OrderNoToBox.Text.PadLeft(9) Then
                    MainTabs.SelectTab(0)
                    Me.ActiveControl = OrderNoToBox
                    MessageBox.Show("受注Noの範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '商品コード
            If txtHinCdFr.Text <> "" And txtHinCdTo.Text <> "" Then
                ' Item codes are compared as text, not as numbers.
                If txtHinCdFr.Text > txtHinCdTo.Text Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHinCdTo
                    MessageBox.Show("商品の範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '重量
            If txtJurFr.Text <> "" And txtJurTo.Text <> "" Then
                ' Text is tested first, so Value.Value is read only when both boxes hold input.
                If txtJurFr.Value.Value > txtJurTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtJurTo
                    MessageBox.Show("重量の範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '員数
            If txtInsuFr.Text <> "" And txtInsuTo.Text <> "" Then
                If txtInsuFr.Value.Value > txtInsuTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtInsuTo
                    MessageBox.Show("員数の範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '単価
            If txtTankaFr.Text <> "" And txtTankaTo.Text <> "" Then
                If txtTankaFr.Value.Value > txtTankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtTankaTo
                    MessageBox.Show("単価の範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '金額
            If txtKinFr.Text <> "" And txtKinTo.Text <> "" Then
                If txtKinFr.Value.Value > txtKinTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtKinTo
                    MessageBox.Show("金額の範囲指定が不正です", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            'プリンタ
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            ' This is reached only when no check failed. Each failure exits earlier with -255.
            ErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Copies the screen into m_curJoken. Returns 0 on success and -255 with PO_ErrMsg on an
    ''' exception.
    ''' </summary>
    Private Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        SetSyosaiJoken = -255

        Try

            ' The condition is reset before being filled, and AddHyoji is called once per column
            ' below.
            m_curJoken.Initialize()

            With m_curJoken
                ' The preset name comes from the selected combo item, so the combo must already
                ' show the target name.
                .JokenNm = cboJoken.SelectedItem.Text
                ' Keys are stored as item text, which GetSyosaiJoken uses to select the same items
                ' again.
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                .GokeiOn(1) = SubtotalCheckBox1.Checked
                .GokeiOn(2) = SubtotalCheckBox2.Checked
                .GokeiOn(3) = SubtotalCheckBox3.Checked

                ' The layout is read back from the label that GetSyosaiJoken set, so the label
                ' text and LineCount must stay in step.
                If lblLineCount.Text = "２行形式" Then
                    .LineCount = 2
                Else
                    .LineCount = 1
                End If
                .GokeiOn(0) = GrandTotalCheckBox.Checked

                Dim spdSheet As FarPoint.Win.Spread.SheetView
                spdSheet = spdOutputItem.ActiveSheet

                '帳票項目設定
                For i As Integer = 0 To spdSheet.ColumnCount - 1
                    ' Tag.ToString throws on a cell whose Tag is Nothing. The handler then returns
                    ' -255.
                    .AddHyoji(1, CutDetailReport.MakeCellDef(spdSheet.Cells(0, i).Tag.ToString))
                    ' In the two-line layout, the second row of the same column supplies the
                    ' line-2 item, keeping both lines the same length.
                    If .LineCount = 2 Then
                        .AddHyoji(2, CutDetailReport.MakeCellDef(spdSheet.Cells(1, i).Tag.ToString))
                    End If

                Next

                .DenNoFr = txtDenNoFr.Text
                .DenNoTo = txtDenNoTo.Text
                .SoukoCd = txtSyuSoukoCd.Text
                ' The business and slip-class codes are taken from the item Tag, not the displayed
                ' text. If a combo has no selected item, this throws and the method returns -255.
                .JigyouCd = BusinessCombo.SelectedItem.Tag
                .BukaCd = txtBukaCd.Text
                .TanCd = txtTanCd.Text
                ' Order numbers are stored padded to nine characters, as ErrCheck compares them.
                ' An empty box is stored as nine spaces.
                .JyuNoFr = OrderNoFromBox.Text.PadLeft(9)
                .JyuNoTo = OrderNoToBox.Text.PadLeft(9)
                ' The text is captured before CdCheck runs, so the stored value is the text as
                ' typed.
                .InpmanCd = txtInpman.Text : txtInpman.CdCheck()

                .DenkuCd = cboDenkuRm.SelectedItem.Tag
                .HinCdFr = txtHinCdFr.Text
                .HinCdTo = txtHinCdTo.Text
                .Hinmei_Like = txtHinmei.Text
                .HinNm2_Like = txtKikaku.Text

                ' Numeric ranges are kept as raw text. Empty text means no limit, which
                ' GetSyosaiJoken restores as an empty box.
                .InsuFr = txtInsuFr.Text
                .InsuTo = txtInsuTo.Text
                .JurFr = txtJurFr.Text
                .JurTo = txtJurTo.Text
                .TankaFr = txtTankaFr.Text
                .TankaTo = txtTankaTo.Text
                .KinFr = txtKinFr.Text
                .KinTo = txtKinTo.Text

                .Bikou_Like = txtBikou.Text
                .HinKbn1 = txtHinKbn1.Text
                .HinKbn2 = txtHinKbn2.Text
                .HinKbn3 = txtHinKbn3.Text
                .HinKbn4 = txtHinKbn4.Text
                .HinKbn5 = txtHinKbn5.Text

                .HinBnrCd1 = txtHinBnrCd1.Text
                .HinBnrCd2 = txtHinBnrCd2.Text
                .HinBnrCd3 = txtHinBnrCd3.Text
                .HinBnrCd4 = txtHinBnrCd4.Text
                .HinBnrCd5 = txtHinBnrCd5.Text
                .HinBnrCd6 = txtHinBnrCd6.Text

                .KaiPage = chkKaiPage.Checked
                .DesignSheetNm = txtDesignSheetNm.Text.Trim

                ' The shown value is increased by one, the inverse of GetSyosaiJoken. For example,
                ' 30 shown is stored as 31. An empty box throws at Value.Value, and the method
                ' returns -255.
                .PageRowCount = Convert.ToInt32(txtPageRowCount.Value.Value) + 1

                .DataStartLine = Convert.ToInt32(txtDataStartLine.Value.Value)


            End With

            Return 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the currently selected preset: the screen is validated, copied into m_curJoken
    ''' and saved under the selected name.
    ''' </summary>
    Private Sub btnHozonUwagaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonUwagaki.Click

        Dim strErrMsg As String = ""

        Try

            ' Validation runs before the form is disabled. A failure has already shown its message
            ' and focused the field, so nothing else happens.
            If ErrCheck(strErrMsg) < 0 Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' An early Exit Sub still runs Finally, which re-enables the form.
            If SetSyosaiJoken(strErrMsg) < 0 Then Exit Sub

            'DBの上書き保存
            UpdateJokenDB(cboJoken.SelectedItem.Text, m_curJoken, strErrMsg)


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' UpdateJokenDB shows its own messages and never writes PO_ErrMsg, so a failed save is
            ' not reported a second time here.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Saves the screen as a new preset under a name the user types, after checking the preset
    ''' limit, duplicate names and the input.
    ''' </summary>
    Private Sub btnHozonNamae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonNamae.Click

        Dim strErrMsg As String = ""

        Try

            Dim lngRet As Integer
            Dim strins As String
            Dim lngNo As Integer

            Dim objJoken As New List(Of String)
            ' A negative result leaves its message in strErrMsg, and Finally shows it.
            lngRet = FK12_Joken.ReadJokenNm(objJoken, strErrMsg)
            If lngRet < 0 Then Exit Sub
            ' A user can keep at most 20 saved presets.
            If objJoken.Count = 20 Then
                MessageBox.Show("ユーザが登録できる条件は" & 20 & "個までです", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The current preset name is offered as the default. Cancel returns an empty string,
            ' which the check below treats as cancelling.
            strins = InputBox("条件名を入力してください（２０文字まで）", "条件保存", cboJoken.SelectedItem.Text)
            ' The name is trimmed and cut to 20 characters. An empty name cancels the save.
            strins = Strings.Left(Trim(strins), 20)

            If strins = "" Then Exit Sub

            '同じ名前がないかチェックする
            lngRet = FK12_Joken.GetJokenNo(strins, lngNo, strErrMsg)
            ' A negative result is an error whose message Finally shows.
            If lngRet < 0 Then Exit Sub

            ' The code treats a return of 15 as "name not found". Any other non-negative result
            ' counts as a duplicate.
            If lngRet <> 15 Then
                MessageBox.Show("同じ条件名が既に登録されています", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '初期設定の条件と同じ名前では登録できないようにする。
            For i As Integer = 0 To m_defaultJoken.Count - 1
                If strins = m_defaultJoken(i) Then
                    MessageBox.Show("同じ条件名で登録はできません", "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

            '保存するなら、入力チェック
            lngRet = ErrCheck(strErrMsg)
            If lngRet < 0 Then Exit Sub


            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The combo is reduced to the new name before SetSyosaiJoken runs, because that method
            ' takes the preset name from the selected item.
            cboJoken.Items.Clear()

            cboJoken.AddList(strins, "")
            cboJoken.SelectedIndex = 0

            ' A user preset is now selected, so overwrite and delete become available.
            btnHozonUwagaki.Enabled = True
            btnHozonSakujo.Enabled = True


            ' If this fails, the combo keeps only the new name while nothing has been written to
            ' the database.
            lngRet = SetSyosaiJoken(strErrMsg)
            If lngRet < 0 Then Exit Sub

            'DBに保存する
            lngRet = UpdateJokenDB(strins, m_curJoken, strErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected user preset after confirmation, then loads the first built-in preset.
    ''' </summary>
    Private Sub btnHozonSakujo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonSakujo.Click

        Dim strErrMsg As String = ""

        Try

            '確認のメッセージ
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", "切断明細表", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) <> DialogResult.Yes Then
                ' Choosing No leaves the database and the screen unchanged.
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The preset to delete is identified by the selected item's text. A negative result
            ' exits, and Finally shows strErrMsg.
            If FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, strErrMsg) < 0 Then Exit Sub
            ' After deleting, the first built-in preset is loaded, so m_defaultJoken must not be
            ' empty.
            JokenSelectChanged(m_defaultJoken(0))

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Saves one preset inside a transaction. Returns 0 on commit and -255 otherwise, showing any
    ''' message itself.
    ''' </summary>
    Private Function UpdateJokenDB(ByVal PI_JokenNm As String, ByRef PI_Joken As CutDetailReport.Joken, ByRef PO_ErrMsg As String) As Integer

        ' This starts as False, so Finally rolls back only when this method began a transaction
        ' that is still open.
        Dim blnTrans As Boolean
        Dim strErrMsg As String = ""

        UpdateJokenDB = -255

        Try

            ' A non-zero result means the transaction did not start. The message is shown in
            ' Finally, and nothing is rolled back.
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                strErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' The flag is set only after the transaction has started, so a failed begin never
            ' triggers a rollback.
            blnTrans = True

            ' A failed save exits with the result still -255, so Finally rolls back and shows the
            ' save's message.
            If CutDetailReport.SaveUserJoken(PI_JokenNm, PI_Joken, strErrMsg) < 0 Then Exit Function

            FK01.gcnnMain.Commit()
            ' Clearing the flag after commit keeps Finally from rolling back committed work.
            blnTrans = False

            UpdateJokenDB = 0
            Exit Function


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
            Exit Function
        Finally
            ' Any non-zero result with an open transaction is rolled back, whether from a failed
            ' save or an exception.
            If UpdateJokenDB <> 0 And blnTrans = True Then
                FK01.gcnnMain.RollBack()
                blnTrans = False
            End If

            ' The form is re-enabled here as well as in the calling handler's Finally, so it is
            ' usable again whichever one runs last.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Messages are shown here and PO_ErrMsg is never written, so callers see no message
            ' from this method.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Handles both slip number boxes. Passing sender through makes the lookup fill whichever box
    ''' raised the event.
    ''' </summary>
    Private Sub txtDenNo_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtDenNoFr.DropDownOpening, txtDenNoTo.DropDownOpening

        ' The control's own drop-down is cancelled and the slip lookup opens instead, the same as
        ' pressing F4.
        e.Cancel = True
        txtDenNo_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4))

    End Sub

    ''' <summary>
    ''' Space and F4 open the slip lookup. Every other key passes through unhandled.
    ''' </summary>
    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNoFr.KeyDown, txtDenNoTo.KeyDown

        Dim strErrMsg = ""

        Try

            Dim txt As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
            ' Read-only boxes do not open the lookup.
            If txt.ReadOnly Then Exit Sub

            Dim slipResults As New List(Of SlipLookup.SlipRecord)
            With e
                Select Case .KeyCode
                    Case Keys.Space, Keys.F4
                        ' Marking the key handled stops Space from being typed into the box.
                        .Handled = True
                        ' A return of 0 means a slip was chosen, and only the first result is
                        ' used.
                        If SlipLookup.ShowSansyo(Me, slipResults, False, False, SlipLookup.genmFK03NskInitialCond_LogData.OutOfUse) = 0 Then
                            ' Only the first returned slip is used, even if the lookup returns
                            ' more than one.
                            txt.Text = slipResults(0).SlipNo
                        End If
                End Select
            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name
        Finally
            ' Only exceptions set strErrMsg in this handler. A cancelled lookup shows nothing.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
