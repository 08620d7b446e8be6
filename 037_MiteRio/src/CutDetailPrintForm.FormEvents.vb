' Sets up and runs the cut detail print condition dialog. The constructor fills the combos, input
' limits, captions and printer list, then loads the previous print conditions into the controls.
' Key handling maps Escape to cancel and F5 to OK, and Enter on the last field of a tab moves to
' the next tab. OK validates, stores the conditions, writes the chosen printer to the same INI key
' the constructor read, and closes with DialogResult OK. Errors in the constructor and in OK are
' gathered into one message string that a Finally block shows.
Imports FarPoint.Win.Spread

Partial Public Class CutDetailPrintForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_JokenNm"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal PI_JokenNm As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim wkerrmsg As String = ""
        Dim w_Ret As Integer
        Dim wPrinterName As String = ""

        ' Any exception during setup lands in Catch, so every failure path ends in the one message
        ' box and Abort result in Finally.
        Try

            'Shiftキーを押しながらTabキーでコントロールをﾌｫｰｶｽする
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, {"cboJoken", "GrandTotalCheckBox", "spdOutputItem", "txtKikaku", "txtBikou", "txtHinBnrCd6", "txtDataStartLine", "cboPrinter"}, True)

            'ドラッグアンドドロップ可設定
            Me.InitChildCtrlAllowDrop(Me.pnlTab1)
            Me.InitChildCtrlAllowDrop(Me.pnlTab2)

            'FpSpread設定
            Me.spdOutputItem.TabStripPolicy = TabStripPolicy.Always
            SpdComm.SetFocusIndicator(Me.spdOutputItem)

            '企画タイトル初期値
            Me.lblHinNm2Title.Text = FK01.gstrKIKAKU_TITLE

            '事業所
            Call FK04.FK04_SetCombo_Jigyou(True, wkerrmsg, Me.BusinessCombo)

            '伝区ROM
            Call FK04.FK04_SetCombo_Denku_2(True, "D", "ON", wkerrmsg, Me.cboDenkuRm)

            ' Clearing here means a message left by the two combo fills above does not trigger the
            ' error dialog and Abort in Finally.
            wkerrmsg = ""

            '入力項目の初期設定
            Me.txtHinmei.MaxLength = 40
            ' Hinmei and Bikou take up to 40 characters and Kikaku up to 20.
            Me.txtKikaku.MaxLength = 20
            Me.txtBikou.MaxLength = 40

            '品区分
            Me.ProductKindName1Label.Text = FK01.gstrHIN_KBN1
            Me.ProductKindName2Label.Text = FK01.gstrHIN_KBN2
            Me.ProductKindName3Label.Text = FK01.gstrHIN_KBN3
            Me.ProductKindName4Label.Text = FK01.gstrHIN_KBN4
            Me.ProductKindName5Label.Text = FK01.gstrHIN_KBN5

            '品項分類
            Me.ProductNoticeLabel1.Text = FK01.gstrHIN_BNR1
            Me.ProductNoticeLabel2.Text = FK01.gstrHIN_BNR2
            Me.ProductNoticeLabel3.Text = FK01.gstrHIN_BNR3
            Me.ProductNoticeLabel4.Text = FK01.gstrHIN_BNR4
            Me.ProductNoticeLabel5.Text = FK01.gstrHIN_BNR5
            Me.ProductNoticeLabel6.Text = FK01.gstrHIN_BNR6

            '並び順
            Call CutDetailReport.SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            ' In each numeric pair the first argument of SetInputFields equals the digit count of
            ' orgMaxValue: 9999999 has 7 digits, 999999999 has 9 digits, and 9999999999 has 10
            ' digits. The decimals come from FK01, except the amount fields, which use 0.
            With Me.txtJurFr
                .orgMaxValue = 9999999D
                .orgMinValue = -9999999D
                .SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
            End With
            With Me.txtJurTo
                .orgMaxValue = 9999999D
                .orgMinValue = -9999999D
                .SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
            End With

            With Me.txtInsuFr
                .orgMaxValue = 9999999D
                .orgMinValue = -9999999D
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
            End With
            With Me.txtInsuTo
                .orgMaxValue = 9999999D
                .orgMinValue = -9999999D
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
            End With

            With Me.txtTankaFr
                .orgMaxValue = 999999999D
                .orgMinValue = -999999999D
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            End With
            With Me.txtTankaTo
                .orgMaxValue = 999999999D
                .orgMinValue = -999999999D
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            End With

            ' The amount fields show no decimals, so SetDisplayFields and SetInputFields both get
            ' 0.
            With Me.txtKinFr
                .orgMaxValue = 9999999999D
                .orgMinValue = -999999999D
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(10, 0, "")
            End With
            With Me.txtKinTo
                .orgMaxValue = 9999999999D
                .orgMinValue = -999999999D
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                '入力ケタを設定
                .SetInputFields(10, 0, "")
            End With


            Dim wkprinterEx As String = ""
            Dim wWanPrn As String = ""
            Dim wWanPrn_Ret As String
            Dim wPrinterLst() As String

            '全画面印刷プリンタ(ＩＮＩより取得)
            w_Ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", wPrinterName)
            ' The saved printer is used only when the read returns 0 and gives a non-empty name.
            ' Otherwise wWanPrn stays empty.
            If w_Ret = 0 And wPrinterName <> "" Then
                wWanPrn = Trim(wPrinterName)
            End If

            'プリンタ名(ワンタッチかも)
            wWanPrn_Ret = Com02.Com02_CheckWanPrinter(wWanPrn, "", False)

            'インストール済みのプリンタを取得する
            wPrinterLst = FK04.FK04_GetPrinter(wkprinterEx)

            Dim i As Integer
            For i = 0 To wPrinterLst.Length - 1
                Me.cboPrinter.AddList(wPrinterLst(i), wPrinterLst(i))
            Next i
            ' A non-empty result from Com02_CheckWanPrinter selects that printer. Otherwise the
            ' default printer name filled through wkprinterEx is tried.
            If wWanPrn_Ret <> "" Then
                '全画面印刷プリンタがＩＮＩに存在している
                FK04.FK04_GetComboSelectIndex(Me.cboPrinter, wWanPrn_Ret, True, 0, 1)
            Else
                '全画面印刷プリンタをデフォルトプリンタに
                FK04.FK04_GetComboSelectIndex(Me.cboPrinter, wkprinterEx, True, 0, 1)
                '（表示はデフォルトプリンタになる）
                If Me.cboPrinter.SelectedIndex = -1 And Me.cboPrinter.Items.Count > 0 Then
                    ' The index 0 fallback is reached only in the default-printer branch, when no
                    ' entry matched and the list has at least one printer. With an empty list the
                    ' combo is left unselected.
                    Me.cboPrinter.SelectedIndex = 0
                End If
            End If

            'コントロールの表示・非表示
            Me.SetHyojiCtrl()

            '条件名をセット
            Me.cboJoken.Items.Clear()
            ' The combo is cleared and gets only the caller's condition name, so index 0 is that
            ' name. Its text is what the default-condition check below tests.
            Me.cboJoken.AddList(PI_JokenNm, "")
            Me.cboJoken.SelectedIndex = 0

            '初期条件は、上書きNG,名前を付けて保存OK,削除NG
            If FK12_Joken.CheckIsDefaultJoken(Me.cboJoken.SelectedItem.Text, MDL_LZ63_Main.m_defaultJoken) Then
                ' A default condition can only be saved under a new name. Overwrite and delete
                ' stay off for it, while any other condition enables all three buttons.
                Me.btnHozonUwagaki.Enabled = False
                Me.btnHozonNamae.Enabled = True
                Me.btnHozonSakujo.Enabled = False
            Else
                Me.btnHozonUwagaki.Enabled = True
                Me.btnHozonNamae.Enabled = True
                Me.btnHozonSakujo.Enabled = True
            End If

            '前回の印字条件を取得
            Call GetSyosaiJoken(wkerrmsg)

            '初期フォーカス設定
            Me.ActiveControl = Me.cboJoken

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the frame of the method creating it, so the
            ' message names this class and the constructor. The message reads: exception text, a
            ' blank line, the class, then the method.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            wkerrmsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If wkerrmsg <> "" Then
                MessageBox.Show(wkerrmsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult to Abort leaves the failed setup visible through that
                ' property. The form is not closed here.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォームキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CutDetailPrintForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's dropdown is open, the form ignores every key, so Escape, Enter
        ' and F5 go to the dropdown instead.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            '編集中は ESC ENTER TAB 無効
            Exit Sub
        End If

        If Me.Enabled = True Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Escape
                    ' Escape runs the Cancel handler with Nothing arguments. This is safe because
                    ' it does not use them.
                    e.Handled = True
                    btnCancel_Click(Nothing, Nothing)
                    Exit Sub

                ' Enter has no body of its own: it falls past the End Select to the focus switch
                ' below. Any key not listed here exits through Case Else.
                Case System.Windows.Forms.Keys.Enter

                Case System.Windows.Forms.Keys.F5
                    e.Handled = True
                    btnOK_Click(Nothing, Nothing)
                    Exit Sub

                Case Else
                    Exit Sub

            End Select
            'Enterキー押下

            Select Case Me.ActiveControl.Name
                ' Each name matched here is also in the SetShortcuts list. Enter on it selects the
                ' next tab and focuses that tab's first field. For example, Enter on spdOutputItem
                ' opens tab 2 and focuses txtDenNoFr. Enter on any other control leaves e.Handled
                ' False, so normal key handling goes on.
                Case "cboJoken"
                    e.Handled = True
                    Me.MainTabs.SelectTab(0)
                    Me.ActiveControl = Me.cboKey1
                Case "GrandTotalCheckBox"
                    e.Handled = True
                    Me.MainTabs.SelectTab(1)
                    Me.ActiveControl = Me.spdOutputItem
                Case "spdOutputItem"
                    e.Handled = True
                    Me.MainTabs.SelectTab(2)
                    Me.ActiveControl = Me.txtDenNoFr
                Case "txtKikaku"
                    e.Handled = True
                    Me.MainTabs.SelectTab(3)
                    Me.ActiveControl = Me.cboDenkuRm
                Case "txtBikou"
                    e.Handled = True
                    Me.MainTabs.SelectTab(4)
                    Me.ActiveControl = Me.txtHinKbn1
                Case "txtHinBnrCd6"
                    e.Handled = True
                    Me.MainTabs.SelectTab(5)
                    Me.ActiveControl = Me.chkKaiPage
                ' The last two steps stay on the current tab: data start line moves to the
                ' printer, then the printer moves to OK.
                Case "txtDataStartLine"
                    e.Handled = True
                    Me.ActiveControl = Me.cboPrinter
                Case "cboPrinter"
                    e.Handled = True
                    Me.ActiveControl = Me.btnOk
            End Select

        End If
    End Sub

    ''' <summary>
    ''' OKボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' ErrCheck and SetSyosaiJoken write their message into this variable. Exit Sub inside Try
        ' still runs Finally, so a message they set is shown before the form stays open.
        Dim wkerrmsg As String = ""
        Try
            'チェック処理（エラー時は処理終了）
            If Me.ErrCheck(wkerrmsg) < 0 Then
                Exit Sub
            End If

            'エラーチェックOKなら各条件をセットして終了
            If Me.SetSyosaiJoken(wkerrmsg) < 0 Then
                Exit Sub
            End If

            '全画面印刷プリンタを記録する
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", Me.cboPrinter.SelectedItem.Text)

            ' DialogResult is set before Close so the caller sees OK rather than the Cancel that
            ' WinForms assigns to a modal form closed without a result.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            wkerrmsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If wkerrmsg <> "" Then
                MessageBox.Show(wkerrmsg, "切断明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancelボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing without setting DialogResult makes a form shown with ShowDialog report Cancel.
        ' Escape also reaches this handler.
        Close()
    End Sub

    ''' <summary>
    ''' コントロールの表示・非表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetHyojiCtrl()

    End Sub

End Class
