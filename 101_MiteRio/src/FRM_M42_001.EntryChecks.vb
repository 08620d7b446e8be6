' Validates the supplier entry form before saving, and returns 0 only when every check passes;
' otherwise it returns -255. In new mode it first makes sure the code is unused and is not a
' letter-case variant of an existing code. In edit mode it guards against clearing the parent flag
' and asks for confirmation when the FB fee settings change. Required fields, payee, tax and
' closing rules, accounting-link codes and FB bank fields are then checked in that order. The
' first failure sets strErrMsg, focuses the offending control and leaves the Try, and the Finally
' block shows any message. Edit-mode comparisons read the loaded record in
' MDL_M42_Main.m_clsSirsk.myData.
Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Every Exit Try leaves rtn at -255, so callers should treat any nonzero result as "do not
    ''' save".
    ''' </summary>
    Private Function FncErrCheckKobetu() As Integer
        ' A non-empty value here tells the Finally block to show a dialog, and the called check
        ' methods may also fill it.
        Dim strErrMsg As String = "" '文字列型
        Dim intResult As Integer

        ' A separate instance on the main connection is used only for the code-existence lookup;
        ' all other checks go through the shared m_clsSirsk.
        Dim CheckClass As New CLS_M42_Sirsk(FK01.gcnnMain)

        Dim rtn As Integer = -255

        Try

            If lblMode.Text = "新規" Then
                ' Looks the code up across all usage classes. A negative result aborts with
                ' whatever message the call left, and 0 means a record already exists, so the code
                ' is rejected.
                intResult = CheckClass.GetOneSirsk(txtCd.Text, strErrMsg, MstDef.defFindSiyoKbn.All)
                If intResult < 0 Then
                    Exit Try
                ElseIf intResult = 0 Then
                    '指定されたコードは使用済みなのでエラー
                    strErrMsg =
                        String.Concat("指定されたｺｰﾄﾞは既に登録されています。", vbCrLf,
                                      "同じｺｰﾄﾞで登録する事は出来ません。", vbCrLf, vbCrLf,
                                      "画面に同じｺｰﾄﾞの仕入先が表示されていない場合は", "他の端末で登録された可能性があります。", vbCrLf,
                                      "一度、画面を閉じてから再度開いてください。")
                    Me.ActiveControl = txtCd
                    Exit Try
                End If
                ' A result of -100 means a code that differs only in letter case is already
                ' registered; other negative results abort with the call's own message.
                intResult = MDL_M42_Main.m_clsSirsk.CheckCd_Lower(txtCd.Text, strErrMsg)
                If intResult < 0 Then
                    If intResult = -100 Then
                        strErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        Me.ActiveControl = txtCd
                    End If
                    Exit Try
                End If
            ElseIf lblMode.Text = "修正" Then
                ' Applies only when the loaded record was a parent and the checkbox is now off.
                ' And evaluates both sides.
                If chkOyaFl.Checked = False And MDL_M42_Main.m_clsSirsk.myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                    '資料の親子フラグの変更(親でなくなる)のチェック
                    Dim strSiyoName As String = ""
                    ' On -100, strSiyoName receives the suppliers that name this one as payee, and
                    ' they are listed in the message.
                    intResult = MDL_M42_Main.m_clsSirsk.FncCheckOyaSiyo(txtCd.Text, strSiyoName, strErrMsg)
                    If intResult < 0 Then
                        If intResult = -100 Then
                            strErrMsg = "この仕入先は" & vbCrLf & strSiyoName & vbCrLf & "で支払先に指定されています" & vbCrLf & _
                                "他の仕入先から支払先に指定されている場合は支払先として「使用しない」にはできません"
                            Me.ActiveControl = chkOyaFl
                        End If
                        Exit Try
                    End If
                End If
                ' A change to either the FB fee or the FB tako flag asks for confirmation, with No
                ' as the default button. Answering No exits without setting a message, so no
                ' dialog appears but the result stays -255.
                If txtFbTesuryo.Value <> MDL_M42_Main.m_clsSirsk.myData.FB_TESURYO OrElse _
                    CDec(cboFbTakoFl.SelectedItem.Tag) <> MDL_M42_Main.m_clsSirsk.myData.FB_TAKO_FL Then
                    If MessageBox.Show("既に作成済みの支払伝票の振込手数料は再計算されません。" & vbCrLf & _
                    "必要に応じて支払伝票を修正してください。" & vbCrLf & _
                    "このまま続行してもよろしいですか？", _
                    "仕入先登録", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Me.ActiveControl = txtFbTesuryo
                        Exit Try
                    End If
                End If
            End If

            ' Trim makes space-only names count as empty. The classification and sales-staff codes
            ' below are compared without Trim.
            If Trim(txtNm1.Text) = "" Then

                strErrMsg = "仕入先名を入力して下さい。"
                Me.ActiveControl = txtNm1
                Exit Try

            End If
            If Trim(txtRm.Text) = "" Then

                strErrMsg = "仕入先略名を入力して下さい。"
                Me.ActiveControl = txtRm
                Exit Try

            End If
            If txtSirskBnrCd.Text = "" Then

                strErrMsg = "仕入先分類を入力して下さい。"
                Me.ActiveControl = txtSirskBnrCd
                Exit Try

            End If

            If txtEigTntCd.Text = "" Then

                strErrMsg = "営業担当者を入力して下さい。"
                Me.ActiveControl = txtEigTntCd
                Exit Try

            End If
            ' A parent supplier is its own payee, so the payee code is overwritten here even if a
            ' later check fails. A non-parent supplier must name a payee with a different code.
            If chkOyaFl.Checked = True Then
                txtSihskCd.Text = txtCd.Text
            Else
                If txtSihskCd.Text = "" Then
                    strErrMsg = "支払先を指定してください。"
                    Me.ActiveControl = txtSihskCd
                    Exit Try
                ElseIf txtCd.Text = txtSihskCd.Text Then
                    strErrMsg = "この仕入先を支払先として使用する場合は" & _
                        "「" & chkOyaFl.Text & "」をチェックONしてください" & vbCrLf & _
                        "別の仕入先を支払先にする場合は別コードの仕入先を支払先に指定してください"
                    Me.ActiveControl = chkOyaFl
                    Exit Try
                End If

            End If
            ' Per-transaction closing cannot be combined with SeiqSoto tax processing.
            If radSimeTudo.Checked = True And CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.genmTaxProcFl.SeiqSoto Then

                strErrMsg = "都度支払の場合、税処理区分で支払時外税は選択できません"
                Me.ActiveControl = cboTaxProcFl
                Exit Try

            End If
            ' SeiqSoto tax processing cannot be combined with the Cash genkake setting.
            If CInt(cboTaxProcFl.SelectedItem.Tag) = FKDef.genmTaxProcFl.SeiqSoto And CInt(cboGenkakeFl.SelectedItem.Tag) = FKDef.genmGenKakeFl.Cash Then

                strErrMsg = "税処理区分が支払時一括の場合、現掛区分に現金は設定できません"
                Me.ActiveControl = cboGenkakeFl
                Exit Try

            End If

            '仕入先が支払先なら...
            If chkOyaFl.Checked Then

                '締日関連"(4)"
                If radSimeTuki.Checked Then

                    ' Closing days must strictly increase, and "0" marks an unused slot. For
                    ' example, 10/20/0 passes and 20/10/0 fails because 20 >= 10. For 10/0/25 the
                    ' first clause is skipped and 0 >= 25 is false, so it passes. Or evaluates
                    ' every CInt, so non-numeric text throws and is reported by the Catch.
                    If (cboSimeYmd2.Text <> "0" And CInt(cboSimeYmd1.Text) >= CInt(cboSimeYmd2.Text)) _
                       Or (cboSimeYmd3.Text <> "0" And CInt(cboSimeYmd2.Text) >= CInt(cboSimeYmd3.Text)) Then

                        strErrMsg = "締日は　締日1＜締日2＜締日3　でなければいけません"
                        Me.ActiveControl = cboSimeYmd1
                        Exit Try

                    End If

                ElseIf radSimeSyu.Checked Then

                End If

                ' Monthly or weekly closing needs a payment method for slot 1 and for each later
                ' slot whose SelectedIndex is not 0. Otherwise the single per-transaction method
                ' field is required.
                If radSimeTuki.Checked Or radSimeSyu.Checked Then
                    '月末締 or 週間締

                    If (radSimeTuki.Checked Or radSimeSyu.Checked) And txtKaisyuCd1.Text = "" Then

                        strErrMsg = "締日１の決済方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd1
                        Exit Try

                    ElseIf cboSimeYmd2.SelectedIndex <> 0 And txtKaisyuCd2.Text = "" Then

                        strErrMsg = "締日２の決済方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd2
                        Exit Try

                    ElseIf cboSimeYmd3.SelectedIndex <> 0 And txtKaisyuCd3.Text = "" Then

                        strErrMsg = "締日３の決済方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd3
                        Exit Try

                    End If
                ElseIf txtKaisyuCdTudo.Text = "" Then

                    strErrMsg = "決済方法を指定してください"
                    Me.ActiveControl = txtKaisyuCdTudo
                    Exit Try

                End If

                ' This one variable is reused by all three link checks, and each call overwrites
                ' it with the duplicate supplier's name.
                Dim DupliSirsk As String = ""
                ' Each link code is checked only when its feature flag is on and the field is not
                ' blank. A result of -100 is a duplicate warning the user may accept, while any
                ' other negative result aborts.
                If MDL_M42_Main.m_canUseYayoi = True And Trim(txtYayoiHjo.Text) <> "" Then
                    '弥生補助のチェック
                    intResult = MDL_M42_Main.m_clsSirsk.FncCheckYayoiHjo(txtCd.Text, txtYayoiHjo.Text, DupliSirsk, strErrMsg)
                    If intResult = -100 Then
                        If MessageBox.Show("弥生補助「" & txtYayoiHjo.Text & "」は他の仕入先「" & DupliSirsk & "」で既に使用されていますがよろしいですか？", _
                                            "仕入先登録", _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question) = DialogResult.No Then
                            Me.ActiveControl = txtYayoiHjo
                            Exit Try
                        End If
                    ElseIf intResult < 0 Then
                        Exit Try
                    End If
                End If
                If MDL_M42_Main.m_canUseBugyo_i = True And Trim(txtBugyoTorisk.Text) <> "" Then
                    '奉行取引先のチェック
                    intResult = MDL_M42_Main.m_clsSirsk.FncCheckBugyoTorisk(txtCd.Text, txtBugyoTorisk.Text, DupliSirsk, strErrMsg)
                    If intResult = -100 Then
                        If MessageBox.Show("奉行取引先「" & txtBugyoTorisk.Text & "」は他の仕入先「" & DupliSirsk & "」で既に使用されていますがよろしいですか？", _
                                            "仕入先登録", _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question) = DialogResult.No Then
                            Me.ActiveControl = txtBugyoTorisk
                            Exit Try
                        End If
                    ElseIf intResult < 0 Then
                        Exit Try
                    End If
                End If
                If MDL_M42_Main.m_canUseDaijin = True And Trim(txtDaijinHjo.Text) <> "" Then
                    '大臣補助のチェック
                    intResult = MDL_M42_Main.m_clsSirsk.FncCheckDaijinHjo(txtCd.Text, txtDaijinHjo.Text, DupliSirsk, strErrMsg)
                    If intResult = -100 Then
                        If MessageBox.Show("大臣補助「" & txtDaijinHjo.Text & "」は他の仕入先「" & DupliSirsk & "」で既に使用されていますがよろしいですか？", _
                                            "仕入先登録", _
                                            MessageBoxButtons.YesNo, _
                                            MessageBoxIcon.Question) = DialogResult.No Then
                            Me.ActiveControl = txtDaijinHjo
                            Exit Try
                        End If
                    ElseIf intResult < 0 Then
                        Exit Try
                    End If
                End If
                ' When FB data is enabled, the bank, branch and account fields are required in
                ' turn. Each kana field must also pass Com06_IsZenginString after Trim, and only
                ' the first failure is reported.
                If chkFbFl.Checked = True Then
                    If txtFbBankCd.Text = "" Then

                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB取引銀行番号を指定してください"
                        Me.ActiveControl = txtFbBankCd
                        Exit Try

                    ElseIf txtFbBankkn.Text = "" Then

                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB銀行カナを指定してください"
                        Me.ActiveControl = txtFbBankkn
                        Exit Try
                    ElseIf Com06.Com06_IsZenginString(txtFbBankkn.Text.Trim()) = False Then
                        strErrMsg = "FB銀行カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbBankkn
                        Exit Try
                    ElseIf txtFbSitenCd.Text = "" Then
                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB銀行支店番号を指定してください"
                        Me.ActiveControl = txtFbSitenCd
                        Exit Try
                    ElseIf txtFbSitenKn.Text = "" Then
                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB銀行支店カナを指定してください"
                        Me.ActiveControl = txtFbSitenKn
                        Exit Try
                    ElseIf Com06.Com06_IsZenginString(txtFbSitenKn.Text.Trim()) = False Then
                        strErrMsg = "FB銀行支店カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbSitenKn
                        Exit Try
                    ElseIf txtFbKozaNo.Text = "" Then

                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB口座番号を指定してください"
                        Me.ActiveControl = txtFbKozaNo
                        Exit Try
                    ElseIf txtFbKozaKn.Text = "" Then
                        strErrMsg = "FBデータを作成する場合は" & vbCrLf & _
                            "FB口座名義カナを指定してください"
                        Me.ActiveControl = txtFbKozaKn
                        Exit Try
                    ElseIf Com06.Com06_IsZenginString(txtFbKozaKn.Text.Trim()) = False Then
                        strErrMsg = "FB口座名義カナに全銀ﾌｫｰﾏｯﾄで許可されていない文字が含まれています"
                        Me.ActiveControl = txtFbKozaKn
                        Exit Try

                    End If
                End If


            End If

            ' Reached only when no check exited early.
            rtn = 0

        Catch oExcept As Exception

            ' Frame 0 of a new StackTrace is this method, so the message carries the exception
            ' text plus this class and method name, not the location that threw.
            Dim stBuf As New System.Diagnostics.StackTrace
            Dim stFrm As System.Diagnostics.StackFrame
            stFrm = stBuf.GetFrame(0)
            strErrMsg = String.Concat(oExcept.Message, vbCrLf, vbCrLf, stFrm.GetMethod.ReflectedType.ToString, vbCrLf, stFrm.GetMethod.Name)
        Finally
            ' Me.Enabled is set to True before the dialog, so the form is usable after any failure
            ' message. The confirmation "No" paths leave the message empty and show nothing here.
            If strErrMsg <> "" Then
                Me.Enabled = True
                MessageBox.Show(strErrMsg, _
                                "仕入先登録", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 means the record may be saved. -255 covers validation failures, lookup errors, user
        ' cancellations and exceptions alike.
        Return rtn
    End Function

End Class
