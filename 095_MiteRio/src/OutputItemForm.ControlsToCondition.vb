' Checks, captures and saves the print conditions entered on this form. ErrCheck trims several
' text boxes in place, then tests the sort-key choices, the From/To ranges, the status check boxes
' and the printer; on the first problem it shows its own warning and moves focus to the control at
' fault. SetSyosaiJoken copies every control into the shared m_curJoken object, including the
' output-item layout read from the spread's cell tags. btnHozonUwagaki_Click calls SetSyosaiJoken
' and then passes m_curJoken to UpdateJokenDB under the selected condition name. Both functions
' return 0 on success or -255 otherwise and turn exceptions into text in their ByRef message. The
' click handler shows any such text in a warning box.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class OutputItemForm
    Inherits System.Windows.Forms.Form
#Region "メソッド"
    ''' <summary>
    ''' Validates the screen before the conditions are used. A failed check has already warned the
    ''' user, so it returns -255 with PO_ErrMsg left empty. An exception also returns -255, but with
    ''' PO_ErrMsg filled. A caller can therefore tell a rejected input (non-zero, empty message)
    ''' from a runtime error (non-zero, message present).
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' Pessimistic default: the result only becomes 0 if execution reaches the end of the Try
        ' block, so every GoTo ERR_RTN and every exception leaves -255.
        ErrCheck = -255

        Try

            ' Cleared first so that a validation failure, which shows its own message box, hands
            ' back an empty message and is not reported a second time.
            PO_ErrMsg = ""

            '複数行入力（改行入力も含む）のテキストボックス Trim
            txtKanseihinNm.Text = Trim(txtKanseihinNm.Text)
            ' The trimmed text is written back into the controls, so SetSyosaiJoken later reads
            ' the same values that were checked here.
            txtHd_LotNo.Text = Trim(txtHd_LotNo.Text)
            txtLotNo.Text = Trim(txtLotNo.Text)
            txtMemo.Text = Trim(txtMemo.Text)
            txtHinmei.Text = Trim(txtHinmei.Text)
            SpecTextBox.Text = Trim(SpecTextBox.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            '明細タブ-並べ替え
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                Me.ActiveControl = cboKey2
                MessageBox.Show(
                    "並べ替えの選択が重複しています。",
                    "生産明細表",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                GoTo ERR_RTN
            End If

            ' Key 3 is compared with key 1 using the same offset and with key 2 directly, because
            ' those two lists line up. The key 2 test is skipped when key 2 is index 0, so leaving
            ' both key 2 and key 3 unset is allowed.
            If cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 Or
                (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                Me.ActiveControl = cboKey3
                MessageBox.Show(
                    "並べ替えの選択が重複しています。",
                    "生産明細表",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                GoTo ERR_RTN
            End If
            ' Rejects a gap in the sort order: key 3 chosen while key 2 is still index 0.
            If cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                Me.ActiveControl = cboKey2


                MessageBox.Show(
                    "並べ替え３を指定する場合は並べ替え２を指定してください",
                    "生産明細表",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Warning)
                GoTo ERR_RTN
            End If

            '伝票no
            If txtDenNoFr.Text <> "" And txtDenNoTo.Text <> "" Then
                ' Compared as integers, so "120" against "30" is correctly caught as reversed.
                ' Non-numeric text makes CInt throw, which lands in the Catch and comes back as
                ' PO_ErrMsg instead of a warning.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    MainTabs.SelectTab(0)
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show(
                         "伝票Noの範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If

            'チェックBoxどれもチェックされていないの場合
            If chkPrdState_Mi.Checked = False And chkPrdState_Start.Checked = False And
                chkPrdState_Finish.Checked = False Then
                MainTabs.SelectTab(0)
                Me.ActiveControl = chkPrdState_Mi
                MessageBox.Show(
                     "状況は１つ以上チェックを付けてください",
                     "生産明細表",
                     MessageBoxButtons.OK,
                     MessageBoxIcon.Warning)
                GoTo ERR_RTN
            End If


            'タブ１-詳細条件

            '受注No
            If Trim(OrderNoFromBox.Text) <> "" And Trim(OrderNoToBox.Text) <> "" Then
                ' Order numbers are compared as strings after right-aligning them to width 9, so
                ' text of different lengths orders by value. Example: "123" against "45" becomes "
                ' 123" against "       45", which compares greater and is rejected. Unpadded,
                ' "123" would sort before "45". SetSyosaiJoken stores the same padded form.
                If OrderNoFromBox.Text.PadLeft(9) > OrderNoToBox.Text.PadLeft(9) Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = OrderNoToBox
                    MessageBox.Show(
                         "受注Noの範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If

            '完成品員数
            If txtHd_InsuFr.Text <> "" And txtHd_InsuTo.Text <> "" Then
                ' The numeric boxes are compared through Value.Value. The Text checks above make
                ' sure both boxes hold something before that inner value is read. Every range
                ' check below follows this pattern: switch to tab 1, focus the To box, warn, and
                ' leave with -255.
                If txtHd_InsuFr.Value.Value > txtHd_InsuTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHd_InsuTo
                    MessageBox.Show(
                         "完成品員数の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '完成品重量
            If txtHd_JurFr.Text <> "" And txtHd_JurTo.Text <> "" Then
                If txtHd_JurFr.Value.Value > txtHd_JurTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHd_JurTo
                    MessageBox.Show(
                         "完成品重量の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '完成品単価
            If txtHd_InsuTankaFr.Text <> "" And txtHd_InsuTankaTo.Text <> "" Then
                If txtHd_InsuTankaFr.Value.Value > txtHd_InsuTankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHd_InsuTankaTo
                    MessageBox.Show(
                         "単価の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            ' This is the second unit-price pair. It shows the same message text as the previous
            ' pair, so only the focused To box tells the user which pair failed.
            If txtHd_JurTankaFr.Text <> "" And txtHd_JurTankaTo.Text <> "" Then
                If txtHd_JurTankaFr.Value.Value > txtHd_JurTankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHd_JurTankaTo
                    MessageBox.Show(
                         "単価の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '完成品金額
            If txtHd_KinFr.Text <> "" And txtHd_KinTo.Text <> "" Then
                If txtHd_KinFr.Value.Value > txtHd_KinTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtHd_KinTo
                    MessageBox.Show(
                         "金額の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '構成品員数
            If txtK_InsuFr.Text <> "" And txtK_InsuTo.Text <> "" Then
                If txtK_InsuFr.Value.Value > txtK_InsuTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtK_InsuTo
                    MessageBox.Show(
                         "構成品員数の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '構成品重量
            If txtK_JurFr.Text <> "" And txtK_JurTo.Text <> "" Then
                If txtK_JurFr.Value.Value > txtK_JurTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtK_JurTo
                    MessageBox.Show(
                         "構成品重量の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '構成品単価
            If txtK_TankaFr.Text <> "" And txtK_TankaTo.Text <> "" Then
                If txtK_TankaFr.Value.Value > txtK_TankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtK_TankaTo
                    MessageBox.Show(
                         "単価の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '構成品金額
            If txtK_KinFr.Text <> "" And txtK_KinTo.Text <> "" Then
                If txtK_KinFr.Value.Value > txtK_KinTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtK_KinTo
                    MessageBox.Show(
                         "金額の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '材料員数
            If txtZ_InsuFr.Text <> "" And txtZ_InsuTo.Text <> "" Then
                If txtZ_InsuFr.Value.Value > txtZ_InsuTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtZ_InsuTo
                    MessageBox.Show(
                         "材料員数の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '材料重量
            If txtZ_JurFr.Text <> "" And txtZ_JurTo.Text <> "" Then
                If txtZ_JurFr.Value.Value > txtZ_JurTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtZ_JurTo
                    MessageBox.Show(
                         "材料重量の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '材料単価
            If txtZ_TankaFr.Text <> "" And txtZ_TankaTo.Text <> "" Then
                If txtZ_TankaFr.Value.Value > txtZ_TankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtZ_TankaTo
                    MessageBox.Show(
                         "単価の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '材料金額
            If txtZ_KinFr.Text <> "" And txtZ_KinTo.Text <> "" Then
                If txtZ_KinFr.Value.Value > txtZ_KinTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtZ_KinTo
                    MessageBox.Show(
                         "金額の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '入庫員数
            If txtN_InsuFr.Text <> "" And txtN_InsuTo.Text <> "" Then
                If txtN_InsuFr.Value.Value > txtN_InsuTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtN_InsuTo
                    MessageBox.Show(
                         "入庫員数の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '入庫重量
            If txtN_JurFr.Text <> "" And txtN_JurTo.Text <> "" Then
                If txtN_JurFr.Value.Value > txtN_JurTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtN_JurTo
                    MessageBox.Show(
                         "入庫重量の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '入庫単価
            If txtN_TankaFr.Text <> "" And txtN_TankaTo.Text <> "" Then
                If txtN_TankaFr.Value.Value > txtN_TankaTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtN_TankaTo
                    MessageBox.Show(
                         "単価の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If
            '入庫金額
            If txtN_KinFr.Text <> "" And txtN_KinTo.Text <> "" Then
                If txtN_KinFr.Value.Value > txtN_KinTo.Value.Value Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtN_KinTo
                    MessageBox.Show(
                         "金額の範囲指定が不正です",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                    GoTo ERR_RTN
                End If
            End If

            ' The printer is checked last, so range errors on the tabs are reported before a
            ' missing printer.
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show(
                         "プリンタを選択してください",
                         "生産明細表",
                         MessageBoxButtons.OK,
                         MessageBoxIcon.Warning)
                GoTo ERR_RTN
            End If

            ' Reached only when no check above jumped to ERR_RTN and nothing threw.
            ErrCheck = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with the
            ' declaring type and the name of ErrCheck.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & [vbCrLf] _
                & sf.GetMethod().ReflectedType.ToString _
                & vbCrLf & sf.GetMethod().Name
        End Try

' Every GoTo ERR_RTN jumps out of the Try block to here with the result still at -255.
ERR_RTN:
        Exit Function
    End Function
    ''' <summary>
    ''' 画面の条件（詳細設定）を現在の条件に設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常、0以外=異常</returns>
    Private Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer
        ' Builds m_curJoken entirely from the controls and does no validation of its own. Any
        ' missing selection or tag makes a member access throw, which is caught and returned as
        ' PO_ErrMsg with -255. Further down, PageRowCount is stored as the entered value plus one
        ' (30 becomes 31), while DataStartLine is stored as entered.
        SetSyosaiJoken = -255

        Try
            ''共通条件設定-------------------------------------------------------
            m_curJoken.Initialize()

            With m_curJoken
                ' SelectedItem.Text throws when a combo has no selection, which sends control to
                ' the Catch. cboJoken, cboKey1, cboKey2 and cboKey3 all need a selected item.
                .JokenNm = cboJoken.SelectedItem.Text
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                ' Slots 1 to 3 take TotalCheck1 to TotalCheck3 in the same order. Slot 0 is filled
                ' from chkSouGokeiOn further down.
                .GokeiOn(1) = TotalCheck1.Checked
                .GokeiOn(2) = TotalCheck2.Checked
                .GokeiOn(3) = TotalCheck3.Checked

                ' The mode is decided by the label's displayed caption. Renaming a caption without
                ' changing these literals silently changes the mapping.
                If lblSyukeiType.Text = "合計表" Then
                    .SyukeiGokei = True
                Else
                    .SyukeiGokei = False
                End If
                ' Any caption other than the four listed, including a blank one, maps to
                ' enmGokeiType.none.
                Select Case lblGoukeSyukeiTyp.Text
                    Case "完成品"
                        .GokeiType = enmGokeiType.Kansei
                    Case "構成品"
                        .GokeiType = enmGokeiType.Kousei
                    Case "材料"
                        .GokeiType = enmGokeiType.Zairyo
                    Case "入庫"
                        .GokeiType = enmGokeiType.Nyuko
                    Case Else
                        .GokeiType = enmGokeiType.none
                End Select
                '行数取得
                If lblLineCount.Text = "４行形式" Then
                    .LineCount = 4
                ElseIf lblLineCount.Text = "３行形式" Then
                    .LineCount = 3
                ElseIf lblLineCount.Text = "２行形式" Then
                    .LineCount = 2
                Else
                    ' Any caption other than the three listed falls back to a single line.
                    .LineCount = 1
                End If


                .GokeiOn(0) = chkSouGokeiOn.Checked
                Dim sheet As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet
                For iCol As Integer = 0 To sheet.ColumnCount - 1
                    .AddHyoji(1, MakeCellDef(sheet.Cells(0, iCol).Tag.ToString))
                    If .LineCount = 2 Then
                        .AddHyoji(2, MakeCellDef(sheet.Cells(1, iCol).Tag.ToString))
                    End If
                    If .LineCount = 3 Then
                        .AddHyoji(2, MakeCellDef(sheet.Cells(1, iCol).Tag.ToString))
                        .AddHyoji(3, MakeCellDef(sheet.Cells(2, iCol).Tag.ToString))
                    End If
                    If .LineCount = 4 Then
                        .AddHyoji(2, MakeCellDef(sheet.Cells(1, iCol).Tag.ToString))
                        .AddHyoji(3, MakeCellDef(sheet.Cells(2, iCol).Tag.ToString))
                        .AddHyoji(4, MakeCellDef(sheet.Cells(3, iCol).Tag.ToString))
                    End If
                Next

                ''詳細条件設定-------------------------------------------------------

                .PrdState_Mi = chkPrdState_Mi.Checked
                .PrdState_Start = chkPrdState_Start.Checked
                .PrdState_Finish = chkPrdState_Finish.Checked

                ' 伝票no
                .DenNoFr = txtDenNoFr.Text
                ' Slip numbers are stored as typed. Order numbers, just below, are stored padded.
                .DenNoTo = txtDenNoTo.Text

                ' 受注no
                .JyuNoFr = OrderNoFromBox.Text.PadLeft(9)
                ' Padded to width 9, the same form ErrCheck compared, so an empty box is stored as
                ' nine spaces rather than an empty string.
                .JyuNoTo = OrderNoToBox.Text.PadLeft(9)

                ' ロットno
                .Hd_LotNo_Like = Trim(txtHd_LotNo.Text)

                ' 完成品
                .KanseihinCd = txtKanseihinCd.Text
                .KanseihinNm_Like = Trim(txtKanseihinNm.Text)
                .Hd_Sunpou_1 = txtHd_Sunpou_1.Text
                .Hd_Sunpou_2 = txtHd_Sunpou_2.Text
                .Hd_Sunpou_3 = txtHd_Sunpou_3.Text
                .Hd_Sunpou_4 = txtHd_Sunpou_4.Text

                ' 事業所cd
                .JigyouCd = BusinessComboBox.SelectedItem.Tag

                ' 部課cd
                .BukaCd = txtBukaCd.Text

                ' 担当cd
                .TanCd = txtTanCd.Text

                ' メモ
                .Memo_Like = Trim(txtMemo.Text)

                ' 入庫場所
                .Hd_SoukoCd = txtHd_SoukoCd.Text

                ' 員数
                .Hd_InsuFr = txtHd_InsuFr.Text
                .Hd_InsuTo = txtHd_InsuTo.Text

                ' 重量
                .Hd_JurFr = txtHd_JurFr.Text
                .Hd_JurTo = txtHd_JurTo.Text

                ' 員数単価
                .Hd_InsuTankaFr = txtHd_InsuTankaFr.Text
                .Hd_InsuTankaTo = txtHd_InsuTankaTo.Text

                ' 重量単価
                .Hd_JurTankaFr = txtHd_JurTankaFr.Text
                .Hd_JurTankaTo = txtHd_JurTankaTo.Text

                ' 金額
                .Hd_KinFr = txtHd_KinFr.Text
                .Hd_KinTo = txtHd_KinTo.Text

                ' 得意先cd
                .InpmanCd = txtInpman.Text
                ' CdCheck runs after the value has been copied, so .InpmanCd holds the box's text
                ' as it was before this call.
                txtInpman.CdCheck()

                ' 商品Cd
                .HinCd = txtHinCd.Text

                ' 商品名
                .Hinmei_Like = Trim(txtHinmei.Text)

                ' 規格
                .HinNm2_Like = Trim(SpecTextBox.Text)
                ' ロットNo
                .LotNo_Like = Trim(txtLotNo.Text)

                ' 構成品 倉庫CD
                .K_SoukoCd = txtK_SoukoCd.Text
                .K_Sunpou_1 = txtK_Sunpou_1.Text
                .K_Sunpou_2 = txtK_Sunpou_2.Text
                .K_Sunpou_3 = txtK_Sunpou_3.Text
                .K_Sunpou_4 = txtK_Sunpou_4.Text
                ' 構成品 員数
                .K_InsuFr = txtK_InsuFr.Text
                .K_InsuTo = txtK_InsuTo.Text
                ' 構成品 重量
                .K_JurFr = txtK_JurFr.Text
                .K_JurTo = txtK_JurTo.Text
                ' 構成品 単価
                .K_TankaFr = txtK_TankaFr.Text
                .K_TankaTo = txtK_TankaTo.Text
                ' 構成品 金額
                .K_KinFr = txtK_KinFr.Text
                .K_KinTo = txtK_KinTo.Text

                ' 材料 倉庫CD
                .Z_SoukoCd = txtZ_SoukoCd.Text
                .Z_Sunpou_1 = txtZ_Sunpou_1.Text
                .Z_Sunpou_2 = txtZ_Sunpou_2.Text
                .Z_Sunpou_3 = txtZ_Sunpou_3.Text
                .Z_Sunpou_4 = txtZ_Sunpou_4.Text
                ' 材料 員数
                .Z_InsuFr = txtZ_InsuFr.Text
                .Z_InsuTo = txtZ_InsuTo.Text
                ' 材料 重量
                .Z_JurFr = txtZ_JurFr.Text
                .Z_JurTo = txtZ_JurTo.Text
                ' 材料 単価
                .Z_TankaFr = txtZ_TankaFr.Text
                .Z_TankaTo = txtZ_TankaTo.Text
                ' 材料 金額
                .Z_KinFr = txtZ_KinFr.Text
                .Z_KinTo = txtZ_KinTo.Text

                ' 入庫 倉庫CD
                .N_SoukoCd = txtN_SoukoCd.Text
                .N_Sunpou_1 = txtN_Sunpou_1.Text
                .N_Sunpou_2 = txtN_Sunpou_2.Text
                .N_Sunpou_3 = txtN_Sunpou_3.Text
                .N_Sunpou_4 = txtN_Sunpou_4.Text
                ' 入庫 員数
                .N_InsuFr = txtN_InsuFr.Text
                .N_InsuTo = txtN_InsuTo.Text
                ' 入庫 重量
                .N_JurFr = txtN_JurFr.Text
                .N_JurTo = txtN_JurTo.Text
                ' 入庫 単価
                .N_TankaFr = txtN_TankaFr.Text
                .N_TankaTo = txtN_TankaTo.Text
                ' 入庫 金額
                .N_KinFr = txtN_KinFr.Text
                .N_KinTo = txtN_KinTo.Text

                ' 仕入先cd
                .SirskCd = txtSirskCd.Text
                ' 備考
                .Bikou_Like = txtBikou.Text
                ' 検査マーク
                If radMarkAri.Checked Then
                    ' Three-state mark filter: "1" for one radio button, "0" for the other, and an
                    ' empty string when neither is checked.
                    .Mark = "1"
                ElseIf radMarkNasi.Checked Then
                    .Mark = "0"
                Else
                    .Mark = ""
                End If
                ' 品種
                .HinSyuCd = ProductTypeComboBox.SelectedItem.Tag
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


                ' 工種
                .KousyuCd = txtKousyuCd.Text
                ' 形状
                .KeijouCd = txtKeijouCd.Text

                ' 改頁可能の設定値
                .KaiPage = chkKaiPage.Checked

                ' シート名
                .DesignSheetNm = txtDesignSheetNm.Text.Trim

                ' ページあたり明細行数
                .PageRowCount = CInt(txtPageRowCount.Value) + 1

                ' データ開始行
                .DataStartLine = CInt(txtDataStartLine.Value)

            End With
            ' Reached only when every read and assignment above succeeded.
            SetSyosaiJoken = 0

        Catch ex As Exception
            ' Same error formatting as ErrCheck: the exception text, a blank line, the declaring
            ' type, then the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & [vbCrLf] _
                & sf.GetMethod().ReflectedType.ToString _
                & vbCrLf & sf.GetMethod().Name
        End Try

    End Function
#End Region

#Region "ボタン、イベント処理 "
    ''' <summary>
    ''' Overwrite-save handler: fills m_curJoken from the screen, then writes it under the currently
    ''' selected condition name. The Finally block re-enables the form, restores the cursor and
    ''' shows any collected message, whichever path was taken.
    ''' </summary>
    Private Sub btnHozonUwagaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonUwagaki.Click

        Dim ERR_MSG As String = ""      ' エラーメッセージ

        Try
            ' Disabling the form blocks further clicks and edits while the conditions are captured
            ' and written.
            Me.Enabled = False

            Me.Cursor = Cursors.WaitCursor


            ' 画面の条件（詳細設定）を設定
            If Me.SetSyosaiJoken(ERR_MSG) < 0 Then
                ' Exit Try still runs the Finally block, so the form is re-enabled and the message
                ' from SetSyosaiJoken is shown.
                Exit Try
            End If

            ' The name passed here is the same cboJoken text that SetSyosaiJoken put into JokenNm.
            ' The return value is not examined; only text left in ERR_MSG reaches the user.
            UpdateJokenDB(cboJoken.SelectedItem.Text, m_curJoken, ERR_MSG)


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ERR_MSG = ex.Message & vbCrLf & [vbCrLf] _
                & sf.GetMethod().ReflectedType.ToString _
                & vbCrLf & sf.GetMethod().Name
        Finally

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' An empty message means nothing to report, so a successful save shows no box.
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Sub
#End Region

End Class
