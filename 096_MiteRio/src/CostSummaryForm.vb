' A print-condition dialog for a processing detail report. The constructor configures shortcuts,
' labels, numeric range boxes and the printer list, and reloads the printer name saved under the
' INI key ZenkaiPrinterName. It then puts the passed condition name in cboJoken and loads that
' condition's details. KeyDown moves Enter through a fixed chain of controls across the tab pages,
' maps Escape to cancel and F5 to OK. OK validates the input, stores the details, saves the
' printer name back to the same INI section, and closes with DialogResult.OK.
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports LornefenCtl
Imports GrapeCity.Win.Editors

Partial Public Class CostSummaryForm
    Inherits System.Windows.Forms.Form

#Region " 印刷 "
    ''' <summary>
    ''' Any message left in wMsg when the constructor ends is shown in Finally and sets DialogResult
    ''' to Abort, so the caller can tell that setup failed. This covers errors returned by helper
    ''' calls as well as caught exceptions.
    ''' </summary>
    Public Sub New(ByVal PI_JokenNm As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim wMsg As String = ""
        Dim wWanPrinter As String
        Dim wIniPrinter As String = ""

        Try

            ' The names listed here are the same controls that KeyDown treats as the ends of each
            ' Enter hop.
            CtlDef.SetShortcuts(Me, GcShortcut1,
                                                 {"cboJoken",
                                                  "chkSouGokeiOn",
                                                  "spdOutputItem",
                                                  "txtInpman",
                                                  "txtBikou",
                                                  "txtKeijouCd",
                                                  "txtDataStartLine",
                                                   "cboPrinter"
                                                 }, True)

            '未使用時のドロップダウン非表示化
            Call InitChildCtrlAllowDrop(New Windows.Forms.Control() {pnlTab1})
            Call InitChildCtrlAllowDrop(New Windows.Forms.Control() {pnlTab2})
            ' TabStripPolicy.Never hides the sheet tab strip of the output item grid.
            spdOutputItem.TabStripPolicy = TabStripPolicy.Never
            SetFocusIndicator(spdOutputItem)

            '項目タイトルの設定
            lblHinNm2Title.Text = gstrKIKAKU_TITLE

            ' 事業所
            Call FK04_SetCombo_Jigyou(True, wMsg, BusinessCombo)
            ' Clearing here drops any message from filling the business combo, so that message
            ' cannot trigger the Abort in Finally.
            wMsg = ""

            txtGotantou.MaxLength = 20

            txtHinmei.MaxLength = 40
            SpecBox.MaxLength = 20
            txtBikou.MaxLength = 40

            ' Captions for the product class and category labels come from global settings rather
            ' than the designer.
            lblHinKbnNm1.Text = gstrHIN_KBN1
            lblHinKbnNm2.Text = gstrHIN_KBN2
            lblHinKbnNm3.Text = gstrHIN_KBN3
            lblHinKbnNm4.Text = gstrHIN_KBN4
            ProductTypeName5Label.Text = gstrHIN_KBN5

            lblHinBnr1.Text = gstrHIN_BNR1
            lblHinBnr2.Text = gstrHIN_BNR2
            lblHinBnr3.Text = gstrHIN_BNR3
            lblHinBnr4.Text = gstrHIN_BNR4
            lblHinBnr5.Text = gstrHIN_BNR5
            lblHinBnr6.Text = gstrHIN_BNR6

            Call SetSortCombo(cboKey1, cboKey2, cboKey3)

            '数値項目の書式設定
            With txtJurFr
                ' Each From/To pair gets identical limits and digit settings, so both ends of a
                ' range accept the same values; here that is 7 integer digits with decimals from a
                ' global setting.
                .orgMaxValue = 9999999
                .orgMinValue = -9999999
                .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            End With

            With txtJurTo
                .orgMaxValue = 9999999
                .orgMinValue = -9999999
                .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            End With

            With txtInsuFr
                .orgMaxValue = 9999999
                .orgMinValue = -9999999
                .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            End With

            With txtInsuTo
                .orgMaxValue = 9999999
                .orgMinValue = -9999999
                .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            End With

            With txtGenTankaFr
                .orgMaxValue = 999999999
                .orgMinValue = -999999999
                .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            End With

            With txtGenTankaTo
                .orgMaxValue = 999999999
                .orgMinValue = -999999999
                .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            End With

            With txtGenkaFr
                ' The upper limit is a 10-digit literal, so the D suffix keeps it Decimal. The
                ' amount boxes accept 10 integer digits and show no decimals.
                .orgMaxValue = 9999999999D
                .orgMinValue = -999999999
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")
            End With

            With txtGenkaTo
                .orgMaxValue = 9999999999D
                .orgMinValue = -999999999
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")
            End With

            With txtSunpou1
                ' The dimension boxes allow only non-negative values, with 6 integer digits and 2
                ' decimals, for example up to 999999.99.
                .orgMaxValue = 999999.99D
                .orgMinValue = 0
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2, "")
                .AllowDeleteToNull = True
            End With
            With txtSunpou2
                .orgMaxValue = 999999.99D
                .orgMinValue = 0
                .SetDisplayFields(2, ",")
                .SetInputFields(6, 2, "")
                .AllowDeleteToNull = True
            End With


            'プリンタの設定
            Dim wDefaultPrinter As String = ""
            Dim wZenkaiPrinter As String = ""
            ' The section name is the form name with "002" replaced by "001", the same section
            ' btnOk_Click writes to. A saved value is used only when the read returns 0 and the
            ' text is non-empty.
            If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", wIniPrinter) = 0 And wIniPrinter <> "" Then
                wZenkaiPrinter = Trim(wIniPrinter)
            End If

            ' A non-empty result from this check is used below as the name to select; an empty
            ' result falls back to wDefaultPrinter.
            wWanPrinter = Com02_CheckWanPrinter(wZenkaiPrinter, "", False)
            Dim wArrPrinter() As String = FK04_GetPrinter(wDefaultPrinter)
            Dim wLoop As Integer
            For wLoop = 0 To wArrPrinter.Length - 1
                ' Each printer name is added as both the text and the value of its item.
                cboPrinter.AddList(wArrPrinter(wLoop), wArrPrinter(wLoop))
            Next
            If wWanPrinter <> "" Then
                '-------------------------------------------------
                'UserIDWKで再表示キー(前回で選択した出力先)
                '-------------------------------------------------
                Call FK04_GetComboSelectIndex(cboPrinter, wWanPrinter, True, 0, 1)
            Else
                'Windows既定のプリンタ名でITEMLIST検索
                Call FK04_GetComboSelectIndex(cboPrinter, wDefaultPrinter, True, 0, 1)
                ' If neither name matches, the first printer is chosen. An empty list leaves
                ' SelectedIndex at -1.
                If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                    'Windows既定のプリンタ名がない場合は１行目を選択
                    cboPrinter.SelectedIndex = 0
                End If
            End If


            SetHyojiCtrl()

            '条件の設定
            cboJoken.Items.Clear()
            ' The combo holds only the passed condition name, with an empty value, so index 0 is
            ' always that name.
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            ' For a default condition only "save as new name" stays enabled, and overwrite and
            ' delete are disabled; for any other condition all three are enabled.
            If CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                btnHozonUwagaki.Enabled = False
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = False
            Else
                btnHozonUwagaki.Enabled = True
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = True
            End If

            ' Any message this call returns lands in wMsg and is reported by Finally.
            GetSyosaiJoken(wMsg)

            Me.ActiveControl = cboJoken
        Catch ex As Exception
            ' Frame 0 is the current method, so the message ends with this form's type and the
            ' constructor's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message() & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Keys are handled only while the form is enabled and the active control has no open dropdown,
    ''' so Enter and Escape still work inside an open list.
    ''' </summary>
    Private Sub CostSummaryForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        '▽▽　明細表のように明細項目を持つもの（検索系）の場合 ▽▽'
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False AndAlso Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    Call btnCancel_Click(Nothing, Nothing)
                Case Keys.Return

                    ' Enter on the last control of a page jumps to the first control of the next
                    ' tab page. For example, txtInpman goes to tab 3 and txtHinCdFr.
                    Select Case Me.ActiveControl.Name
                        Case "cboJoken"
                            e.Handled = True
                            MainTabs.SelectTab(0)
                            Me.ActiveControl = cboKey1
                        Case "chkSouGokeiOn"
                            ' When the total mode is gokei, the output item page (tab 1) is
                            ' skipped and focus goes straight to tab 2.
                            If m_curJoken.SyukeiGokei = SubtotalType.gokei Then
                                e.Handled = True
                                MainTabs.SelectTab(2)
                                Me.ActiveControl = txtDenNoFr
                            Else
                                e.Handled = True
                                MainTabs.SelectTab(1)
                                Me.ActiveControl = spdOutputItem
                            End If
                        Case "spdOutputItem"
                            e.Handled = True
                            MainTabs.SelectTab(2)
                            Me.ActiveControl = txtDenNoFr

                        Case "txtInpman"
                            e.Handled = True
                            MainTabs.SelectTab(3)
                            Me.ActiveControl = txtHinCdFr

                        Case "txtBikou"
                            e.Handled = True
                            MainTabs.SelectTab(4)
                            Me.ActiveControl = txtHinKbn1

                        Case "txtKeijouCd"
                            e.Handled = True
                            MainTabs.SelectTab(5)
                            Me.ActiveControl = chkKaiPage

                        Case "txtDataStartLine"
                            e.Handled = True
                            Me.ActiveControl = cboPrinter


                        Case "cboPrinter"
                            e.Handled = True
                            Me.ActiveControl = btnOk

                        ' For any other control the key is left unhandled, so the control's own
                        ' Enter behavior applies.
                        Case Else
                        Return
                    End Select

                ' F5 runs the same path as clicking OK.
                Case Keys.F5
                    e.Handled = True
                    Call btnOk_Click(Nothing, Nothing)
            End Select
        End If

    End Sub
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim wMSG As String = ""
        Try
            'エラーチェック
            '------------------------------------------
            If ErrCheck(wMSG) < 0 Then
                Exit Sub
            End If

            ' The details are stored only after validation passes. A failure here also exits
            ' before the printer name is saved.
            If SetSyosaiJoken(wMSG) < 0 Then Exit Sub

            ' Writing after both checks means a rejected attempt leaves the saved printer
            ' unchanged. If no printer is selected, SelectedItem is Nothing, and the exception is
            ' caught and shown.
            Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)


            ' The result is set before Close so that the caller sees OK.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMSG = ex.Message() & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If wMSG <> "" Then
                MessageBox.Show(wMSG, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Cancel closes without setting DialogResult itself; a modal form closed this way reports
    ''' Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub SetHyojiCtrl()

    End Sub
#End Region

End Class
