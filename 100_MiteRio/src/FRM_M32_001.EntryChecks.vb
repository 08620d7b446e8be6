' Validates customer-registration input before it is saved: one function checks the Daijin
' auxiliary code in one spreadsheet row, and the other checks the whole single-record entry form
' field by field. Both follow one pattern. Each failing test sets strMsg, or keeps a message set
' by a called m_clsToksk or m_clsKaisyu check, moves focus with ActiveControl where it can, and
' leaves the Try early with Exit Try, so the result stays -255. The Finally block then shows any
' non-empty strMsg once, so callers only need the return value. A code already used by another
' customer (-100 from the check methods) is not fatal: the user answers a Yes/No question and may
' keep it.
Imports EnumCommon
Imports EnumMasterCommon
Imports EnumM29
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

#Region "チェック系Private関数"
    '--------------------------------------------------------------
    '機能：コード明細のデータチェック(大臣補助コードのエラーチェック)
    '引数：PI_RowIdx     ：対象行
    '     ：PI_HjoList   ：補助コード情報(単一情報)を格納したListオブジェクト
    '戻値：0     ：正常
    '     ：other：エラー
    '--------------------------------------------------------------
    Private Function ErrCheckItiranDaijin(ByVal PI_RowIdx As Integer, _
                                          ByRef PI_HjoList As List(Of hjoCheck)) As Integer

        ' Reads the code in column 82 of row PI_RowIdx and the customer code in column m_cdCol,
        ' and asks FncCheckDaijinHjo whether another stored customer already uses it. When that
        ' check passes, it searches PI_HjoList for the same code on another row. Either kind of
        ' conflict ends in a Yes/No question: No returns -255 and Yes returns 0. A -100 result
        ' that the user accepts does not go on to the list search, because that search is only in
        ' the final Else branch.
        Dim strMsg As String = ""
        ' reason first receives the other customer's description from FncCheckDaijinHjo and is
        ' later overwritten with columns 2 and 6 of the matching row.
        Dim reason As String = ""
        Dim rowIdx As Integer
        Dim Ret As Integer
        ' Starts at -255 so that every Exit Try and every exception returns non-zero; only the
        ' assignment near the end of the With block sets it to 0.
        Dim Ret_Fnc As Integer = -255

        Try
            With spdMaster.ActiveSheet

                ' m_targetHjo is a form field, assigned before FncCheckDaijinHjo is called and
                ' before FindIndex runs FindSameHjoIdx as its predicate, so it is built fresh for
                ' each row checked.
                m_targetHjo = New hjoCheck
                ' Column 82 holds the code under test and is the cell that ShowEditor reopens when
                ' a question is asked.
                m_targetHjo.hjoCd = .Cells(PI_RowIdx, 82).Text
                m_targetHjo.rowIdx = PI_RowIdx

                Ret = m_clsToksk.FncCheckDaijinHjo(.Cells(PI_RowIdx, m_cdCol).Text, m_targetHjo.hjoCd, reason, strMsg)

                ' -100 means another stored customer uses the code; any other negative value is a
                ' failure whose text is expected in strMsg and is shown in Finally.
                If Ret = -100 Then
                    Me.Enabled = True       'ダイアログ用に一端有効化
                    Me.ActiveControl = spdMaster
                    ' Opening the editor on the checked cell shows the user which value the
                    ' question is about while the dialog is up.
                    ShowEditor(PI_RowIdx, 82)

                    ' Button2 (No) is the default, so pressing Enter rejects the duplicate and the
                    ' function returns -255.
                    If MessageBox.Show("大臣補助「" & m_targetHjo.hjoCd & "」" & _
                                       "は他の得意先「" & reason & "」で既に使用されていますがよろしいですか？", _
                                       "得意先登録", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question, _
                                       MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                        Exit Try
                    Else
                        ' On Yes the editor is closed and the form is disabled again; after No the
                        ' form stays enabled with the editor open on the cell.
                        HideEditor(True)
                        Me.Enabled = False
                    End If

                ElseIf Ret < 0 Then
                    ' FncCheckDaijinHjo is expected to have put its reason into strMsg.
                    Exit Try
                Else
                    'OKの場合、画面内に同じ請求先情報がないかチェック
                    rowIdx = PI_HjoList.FindIndex(AddressOf FindSameHjoIdx)
                    ' FindIndex returns -1 when no entry matches; otherwise that entry's rowIdx
                    ' points at the other spreadsheet row, whose columns 2 and 6 name the customer
                    ' in the question.
                    If rowIdx <> -1 Then
                        reason = .Cells(PI_HjoList(rowIdx).rowIdx, 2).Text & " " & .Cells(PI_HjoList(rowIdx).rowIdx, 6).Text
                        Me.Enabled = True       'ダイアログ用に一端有効化
                        Me.ActiveControl = spdMaster
                        ShowEditor(PI_RowIdx, 82)

                        If MessageBox.Show("大臣補助「" & m_targetHjo.hjoCd & "」" & _
                                           "は他の得意先「" & reason & "」で既に使用されていますがよろしいですか？", _
                                           "得意先登録", _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question, _
                                           MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                            Exit Try
                        Else
                            HideEditor(True)
                            Me.Enabled = False
                        End If
                    End If
                End If

                ' Reached only when no check failed or the user accepted the duplicate.
                Ret_Fnc = 0
            End With

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself, so the message gives the
            ' class and this function's name after the exception text.
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackFrame.GetMethod.Name

        Finally
            ' Any non-empty strMsg is shown here, including one left by a called check when the
            ' result is 0.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return Ret_Fnc
    End Function

    '個別チェック
    Private Function FncErrCheckKobetu() As Integer

        ' Validates the single-record form in a fixed order and stops at the first failure. The
        ' order is: mode-specific code checks, required names and codes, billing-destination
        ' rules, tax and cash rules, and then, only when chkOyaFl is checked, closing-day,
        ' settlement, collection-method, auxiliary-code, credit-date and automatic-debit checks.
        ' Returns 0 when every check passes and -255 otherwise.
        Dim strMsg As String = ""
        Dim reason As String
        Dim Ret As Integer

        ' A separate instance bound to gcnnMain is used only for the existence lookup; the other
        ' checks go through m_clsToksk.
        Dim toks As New CLS_M32_Toksk(gcnnMain)
        Dim Ret_Fnc As Integer = -255			'戻り値

        Try

            '新規モード
            If lblMode.Text = "新規" Then

                ' A result of 0 means a record with this code was found, so a new one cannot be
                ' added. A negative value is a failure with strMsg already set. A positive value
                ' lets validation continue.
                Ret = toks.GetOneToksk(txtCd.Text, strMsg, MstDef.defFindSiyoKbn.All)
                If Ret < 0 Then
                    Exit Try
                ElseIf Ret = 0 Then
                    strMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                        "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & vbCrLf & _
                        "画面に同じｺｰﾄﾞの得意先が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                        "一度、画面を閉じてから再度開いてください。"
                    Me.ActiveControl = txtCd
                    Exit Try
                End If

                ' CheckCd_Lower returns -100 when a code that differs only in letter case already
                ' exists; this message replaces strMsg for that case, and other negative results
                ' keep the callee's message.
                Ret = m_clsToksk.CheckCd_Lower(txtCd.Text, strMsg)
                If Ret < 0 Then
                    If Ret = -100 Then
                        strMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                        Me.ActiveControl = txtCd
                    Else
                        '-100以外の場合、strMsgはセットされている
                    End If
                    Exit Try
                End If

                '修正時、関連請求先に使用されている場合でも課フラグを「使用する」から「使用しない」に修正可能とする為、課フラグにFALSEが設定され、且つ請求先に使用されている場合は「使用しない」を設定をしない旨のエラーメッセージを表示する
            ElseIf lblMode.Text = "修正" AndAlso (chkOyaFl.Checked = False _
                                                And m_clsToksk.myData.OYA_FL = FKDef.genmOyaFl.Oya) Then

                'データがある場合→関連会社マスタに同じコードがないか確認
                reason = ""
                ' Runs only in edit mode when the checkbox is being cleared on a record stored
                ' with OYA_FL = Oya. A -100 result means other customers, listed in reason, name
                ' this one as their billing destination, so the flag cannot be cleared.
                Ret = m_clsToksk.FncCheckOyaSiyo(txtCd.Text, reason, strMsg)
                If Ret < 0 Then
                    If Ret = -100 Then
                        strMsg = "この得意先は" & vbCrLf & reason & vbCrLf & "で請求先に指定されています" & vbCrLf & _
                            "他の得意先から請求先に指定されている場合は請求先として「使用しない」にはできません"
                        Me.ActiveControl = chkOyaFl
                    End If
                    Exit Try
                End If
            End If

            ' Names are trimmed so that input made only of blanks counts as empty; the
            ' classification and sales-rep codes below are compared without trimming.
            If Trim(txtNm1.Text) = "" Then
                strMsg = "得意先名を入力して下さい。"
                Me.ActiveControl = txtNm1
                Exit Try
            End If

            If Trim(txtRm.Text) = "" Then
                strMsg = "得意先略名を入力して下さい。"
                Me.ActiveControl = txtRm
                Exit Try
            End If

            If txtTokskBnrCd.Text = "" Then
                strMsg = "得意先分類を入力して下さい。"
                Me.ActiveControl = txtTokskBnrCd
                Exit Try
            End If

            If txtEigTntCd.Text = "" Then
                strMsg = "営業担当者を入力して下さい。"
                Me.ActiveControl = txtEigTntCd
                Exit Try
            End If


            ' This check writes to the form: a checked chkOyaFl copies the customer code into
            ' txtSeqskCd, so the record bills itself and the checks on an empty billing code are
            ' skipped.
            If chkOyaFl.Checked Then
                '親データの場合
                '請求先コードは得意先コードと同じにする
                txtSeqskCd.Text = txtCd.Text
            Else
                ' An unchecked record must name a different customer as its billing destination;
                ' if it names itself, the check fails and focus moves to chkOyaFl.
                If txtSeqskCd.Text = "" Then
                    strMsg = "請求先を指定してください。"
                    Me.ActiveControl = txtSeqskCd
                    Exit Try
                ElseIf txtCd.Text = txtSeqskCd.Text Then
                    strMsg = "この得意先を請求先として使用する場合は「" & chkOyaFl.Text & "」をチェックONしてください" & vbCrLf & _
                                "別の得意先を請求先にする場合は別コードの得意先を請求先に指定してください"
                    Me.ActiveControl = chkOyaFl
                    Exit Try
                End If
            End If

            ' The combo items carry their codes in Tag. Tag 0 on cboTaxProcFl is refused when
            ' radSimeTudo is checked. If no item is selected, SelectedItem is Nothing and the
            ' resulting exception ends in Catch.
            If radSimeTudo.Checked And CInt(cboTaxProcFl.SelectedItem.Tag) = 0 Then
                '都度請求の場合、税処理区分で請求時ならエラー
                '-------------------------------------------------------------------------------------------------
                strMsg = "都度請求の場合、税処理区分で請求時外税は選択できません"
                Me.ActiveControl = cboTaxProcFl
                Exit Try
            End If

            ' Example: cboTaxProcFl tag 0 together with cboGenkakeFl tag 2 fails with focus on
            ' cboGenkakeFl; every other pair passes.
            If CInt(cboTaxProcFl.SelectedItem.Tag) = 0 And CInt(cboGenkakeFl.SelectedItem.Tag) = 2 Then
                '-------------------------------------------------------------------------------------------------
                strMsg = "税処理区分が請求時一括の場合、現掛区分に現金は設定できません"
                Me.ActiveControl = cboGenkakeFl
                Exit Try
            End If

            ' Everything from here to the end of the Try, including the auxiliary-code, credit and
            ' automatic-debit checks, applies only when chkOyaFl is checked.
            If chkOyaFl.Checked Then
                '親の場合はチェック
                If radSimeTuki.Checked Then
                    '締日は「締日１＜締日２＜締日３」（締日１～３は締め日コンボの「なし」以外で、なし以外の数字が大きいこと）
                    'OR条件で、締日２が「なし」でない場合は「締日２＞締日１」が、締日３が「なし」でないなら「締日３＞締日２」がなければエラー
                    '--------------------------------
                    If (cboSimeYmd2.Text <> "0" And CInt(cboSimeYmd1.Text) >= CInt(cboSimeYmd2.Text)) _
                        Or (cboSimeYmd3.Text <> "0" And CInt(cboSimeYmd2.Text) >= CInt(cboSimeYmd3.Text)) Then
                        ' Text "0" on cboSimeYmd2 or cboSimeYmd3 switches that comparison off.
                        ' Example: 10, 20, 0 passes; 20, 10, 0 fails because 20 >= 10; 10, 0, 25
                        ' also passes because neither test applies. And does not short-circuit, so
                        ' CInt runs on every text, and non-numeric text ends in Catch.
                        strMsg = "締日は　締日1＜締日2＜締日3　でなければいけません"
                        Me.ActiveControl = cboSimeYmd1
                        Exit Try
                    End If

                ElseIf radSimeSyu.Checked Then
                End If

                ' The radSimeSyu branch above is empty, so the ordering rule covers only
                ' radSimeTuki. This block covers both, and the ElseIf after it handles a record
                ' with neither option checked.
                If radSimeTuki.Checked Or radSimeSyu.Checked Then
                    'OK:締日１の回収方法が指定
                    '   締日２の回収方法が指定（締日ｺﾝﾎﾞに値設定の場合）
                    '   締日３の回収方法が指定（締日ｺﾝﾎﾞに値設定の場合）
                    '   中間決算日の回収方法が指定
                    '   本決算日の回収方法が指定
                    'NG:その他の場合
                    If cboChuketM.SelectedIndex <> 0 Then
                        '決算月が設定されているが、決算日のコンボがnullの場合
                        '月に「なし」以外が選択されているのに日が「なし」ならエラー
                        If cboChuketD.SelectedIndex = 0 Then
                            strMsg = "中間決算日を指定してください"
                            Me.ActiveControl = cboChuketD
                            Exit Try
                        End If
                    Else
                        ' Resetting the day when no month is chosen stops a leftover day from
                        ' triggering the interim collection-method check below, which tests the
                        ' day combo and not the month combo.
                        cboChuketD.SelectedIndex = 0
                    End If

                    If cboHonketM.SelectedIndex <> 0 Then
                        '決算月が設定されているが、決算日のコンボがnullの場合
                        '月に「なし」以外が選択されているのに日が「なし」ならエラー
                        If cboHonketD.SelectedIndex = 0 Then
                            strMsg = "本決算日を指定してください"
                            Me.ActiveControl = cboHonketD
                            Exit Try
                        End If
                    Else
                        cboHonketD.SelectedIndex = 0
                    End If

                    ' When both months are set, equal indexes are refused.
                    If cboChuketM.SelectedIndex <> 0 And _
                        cboHonketM.SelectedIndex <> 0 Then
                        '重複していないこと
                        If cboChuketM.SelectedIndex = cboHonketM.SelectedIndex Then
                            strMsg = "中間決算と本決算の月が同じです。別の月を指定してください"
                            Me.ActiveControl = cboChuketM
                            Exit Try
                        End If
                    End If

                    ' The first closing day always needs a collection method. The second and third
                    ' need one only when their combo is not at index 0, the interim settlement
                    ' when its day is set, and the final settlement when its month is set.
                    If (radSimeTuki.Checked Or radSimeSyu.Checked) And _
                        txtKaisyuCd1.Text = "" Then
                        '締処理が月締/終締ならチェック
                        strMsg = "締日１の回収方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd1
                        Exit Try
                    End If

                    If (cboSimeYmd2.SelectedIndex <> 0) And _
                        txtKaisyuCd2.Text = "" Then
                        strMsg = "締日２の回収方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd2
                        Exit Try
                    End If

                    If (cboSimeYmd3.SelectedIndex <> 0) And _
                        txtKaisyuCd3.Text = "" Then
                        strMsg = "締日３の回収方法を指定してください"
                        Me.ActiveControl = txtKaisyuCd3
                        Exit Try
                    End If

                    If cboChuketD.SelectedIndex <> 0 And _
                        txtChuketKaisyuCd.Text = "" Then
                        strMsg = "中間決算の回収方法を指定してください"
                        Me.ActiveControl = txtChuketKaisyuCd
                        Exit Try
                    End If

                    If cboHonketM.SelectedIndex <> 0 And txtHonketKaisyuCd.Text = "" Then
                        strMsg = "本決算の回収方法を指定してください"
                        Me.ActiveControl = txtHonketKaisyuCd
                        Exit Try
                    End If

                ElseIf txtKaisyuCdTudo.Text = "" Then
                    ' With neither radSimeTuki nor radSimeSyu checked, only the single collection
                    ' method in txtKaisyuCdTudo is required.
                    strMsg = "回収方法を指定してください"
                    Me.ActiveControl = txtKaisyuCdTudo
                    Exit Try

                End If

                '重複チェック処理
                'OK:補助コードが他を含め重複チェックでOK
                'NG:補助コードが他を含め重複チェックでNG
                '-------------------------------
                Dim ksyName As String = ""
                '弥生補助チェック
                If m_canUseYayoi And Trim(txtYayoiHjo.Text) <> "" Then
                    ' Each of the three checks runs only when its feature flag is on and the field
                    ' is not blank; ksyName is shared and overwritten by each call. -100 means the
                    ' customer named in ksyName holds the code, and the question defaults to Yes,
                    ' unlike the row check. Any other negative result ends with the callee's
                    ' strMsg.
                    Ret = m_clsToksk.FncCheckYayoiHjo(txtCd.Text, txtYayoiHjo.Text, ksyName, strMsg)
                    If Ret = -100 Then
                        '非アクティブのものを使用しているし、このままの補助コードでOK?
                        If MessageBox.Show("弥生補助「" & txtYayoiHjo.Text & "」" & _
                                           "は他の得意先「" & ksyName & "」で既に使用されていますがよろしいですか？", _
                                           "得意先登録", _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtYayoiHjo
                            Exit Try
                        End If
                    ElseIf Ret < 0 Then
                        Exit Try
                    End If
                End If

                '奉行取引先チェック
                If m_canUseBugyo_i And Trim(txtBugyoTorisk.Text) <> "" Then
                    ' Same pattern for txtBugyoTorisk: No puts focus on the field and fails, and
                    ' Yes moves on to the next check.
                    Ret = m_clsToksk.FncCheckBugyoTorisk(txtCd.Text, txtBugyoTorisk.Text, ksyName, strMsg)
                    If Ret = -100 Then
                        '非アクティブのものを使用しているし、このままの補助コードでOK?
                        If MessageBox.Show("奉行取引先「" & txtBugyoTorisk.Text & "」" & _
                                           "は他の得意先「" & ksyName & "」で既に使用されていますがよろしいですか？", _
                                           "得意先登録", _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtBugyoTorisk
                            Exit Try
                        End If
                    ElseIf Ret < 0 Then
                        Exit Try
                    End If
                End If

                '大臣補助コードチェック
                If m_canUseDaijin And Trim(txtDaijinHjo.Text) <> "" Then
                    ' The same call as the row check, here made with the form's own customer code
                    ' and txtDaijinHjo.
                    Ret = m_clsToksk.FncCheckDaijinHjo(txtCd.Text, txtDaijinHjo.Text, ksyName, strMsg)
                    If Ret = -100 Then
                        '非アクティブのものを使用しているし、このままの補助コードでOK?
                        If MessageBox.Show("大臣補助「" & txtDaijinHjo.Text & "」" & _
                                           "は他の得意先「" & ksyName & "」で既に使用されていますがよろしいですか？", _
                                           "得意先登録", _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Me.ActiveControl = txtDaijinHjo
                            Exit Try
                        End If
                    ElseIf Ret < 0 Then
                        Exit Try
                    End If
                End If

                ' The two dates are compared as trimmed strings, not parsed dates, so the order is
                ' only chronological when both use the same fixed-width, year-first format. The
                ' check is skipped if either field is blank, and it fails when txtYsn_r_day is not
                ' earlier than txtYsn_t_day.
                If Trim(txtYsn_t_day.Text) <> "" AndAlso Trim(txtYsn_r_day.Text) <> "" AndAlso _
                   Trim(txtYsn_t_day.Text) <= Trim(txtYsn_r_day.Text) Then
                    '与信臨時終了日が与信通常終了日以降の場合
                    strMsg = "与信臨時終了日には、与信通常終了日より前の日付を指定してください"
                    Me.ActiveControl = txtYsn_r_day
                    Exit Try
                End If

                ' Automatic debit needs either an account code, when radJidoHikiKozaFl_KozaCd is
                ' checked, or all six bank fields filled.
                If chkJidoHikiYouhi.Checked Then
                    '振替依頼の場合、振替口座の内容チェック
                    If radJidoHikiKozaFl_KozaCd.Checked Then
                        If txtKozaCd.Text.Trim = "" Then
                            strMsg = "振替依頼で引落の口座に取引口座を使用する場合は取引口座を指定してください"
                            Me.ActiveControl = txtKozaCd
                            Exit Try
                        End If
                    Else
                        If txtJidoBankCd.Text.Trim = "" OrElse
                           txtJidoBankNm.Text.Trim = "" OrElse
                           txtJidoSitenCd.Text.Trim = "" OrElse
                           txtJidoSitenNm.Text.Trim = "" OrElse
                           txtJidoKozaNo.Text.Trim = "" OrElse
                           txtJidoMeigi.Text.Trim = "" Then
                            strMsg = "引落口座の情報が抜けています。引落銀行コード～引落口座名義まで全て指定してください"
                            Me.ActiveControl = txtJidoBankCd
                            Exit Try
                        End If

                        ' Lengths are counted after trimming: bank code 4, branch code 3, account
                        ' number 7. For example, a bank code of three digits passes the presence
                        ' check but fails here.
                        If txtJidoBankCd.Text.Trim.Length <> 4 Then
                            strMsg = "引落口座の銀行ｺｰﾄﾞは" & 4 & "桁を指定してください"
                            Me.ActiveControl = txtJidoBankCd
                            Exit Try
                        End If
                        If txtJidoSitenCd.Text.Trim.Length <> 3 Then
                            strMsg = "引落口座の支店ｺｰﾄﾞは" & 3 & "桁を指定してください"
                            Me.ActiveControl = txtJidoSitenCd
                            Exit Try
                        End If
                        If txtJidoKozaNo.Text.Trim.Length <> 7 Then
                            strMsg = "引落口座の口座番号は" & 7 & "桁を指定してください"
                            Me.ActiveControl = txtJidoKozaNo
                            Exit Try
                        End If
                    End If

                    '回収種別が「口振」の回収方法コードを使用する場合、回収方法テーブルの内容チェック
                    For cnt = 0 To 5
                        ' Each pass maps cnt to one collection-code field: 0 to 2 are the three
                        ' closing days, 3 the interim settlement, 4 the final settlement and 5 the
                        ' per-transaction code. A slot is skipped when its closing-day combo reads
                        ' 0, when its month combo text is blank, or, for slot 5, when radSimeTudo
                        ' is unchecked.
                        Dim TargetTxt As Control = Nothing

                        Select Case cnt
                            Case 0
                                If CInt(cboSimeYmd1.Text) = 0 Then
                                    Continue For
                                End If
                                TargetTxt = txtKaisyuCd1
                            Case 1
                                If CInt(cboSimeYmd2.Text) = 0 Then
                                    Continue For
                                End If
                                TargetTxt = txtKaisyuCd2
                            Case 2
                                If CInt(cboSimeYmd3.Text) = 0 Then
                                    Continue For
                                End If
                                TargetTxt = txtKaisyuCd3
                            Case 3
                                If cboChuketM.Text.Trim = "" Then
                                    Continue For
                                End If
                                TargetTxt = txtChuketKaisyuCd
                            Case 4
                                If cboHonketM.Text.Trim = "" Then
                                    Continue For
                                End If
                                TargetTxt = txtHonketKaisyuCd
                            Case 5
                                If radSimeTudo.Checked = False Then
                                    Continue For
                                End If
                                TargetTxt = txtKaisyuCdTudo
                        End Select

                        Dim KaisyuList As New List(Of CLS_M23_Kaisyu.gtypKaisyu)
                        ' GetKaisyu fills KaisyuList for the field's code. A non-zero result
                        ' replaces any callee message with a fixed one.
                        Ret = m_clsKaisyu.GetKaisyu(KaisyuList, strMsg, TargetTxt.Text.Trim, 0D)
                        If Ret <> 0 Then
                            strMsg = "回収方法マスタのチェックに失敗しました"
                            Me.ActiveControl = TargetTxt
                            Exit Try
                        End If

                        ' A code with more than one entry is refused; for a single entry,
                        ' KAISYU_SYU_FL_1 must equal Koufuri.
                        If KaisyuList.Count > 1 Then
                            strMsg = "振替依頼する得意先の場合、回収方法コードには回収方法が１行のみのコードを指定してください"
                            Me.ActiveControl = TargetTxt
                            Exit Try
                        End If

                        If KaisyuList(0).KAISYU_SYU_FL_1 <> FKDef.genmKaisyuSyuFl.Koufuri Then
                            strMsg = "振替依頼する得意先の場合、回収種別が「口振」の回収方法コードを指定してください"
                            Me.ActiveControl = TargetTxt
                            Exit Try

                        End If
                    Next
                End If

            End If

            'ループを抜けた場合、正常
            Ret_Fnc = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = (New StackTrace).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                objStackFrame.GetMethod.Name

        Finally
            ' Focus was set before Exit Try, so after the message the user is on the field that
            ' failed. The form is enabled first so the dialog can be used.
            If strMsg <> "" Then
                Me.Enabled = True   '一端ダイアログ表示用

                MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 on success; -255 for any failed check, declined duplicate or exception.
        Return Ret_Fnc
    End Function

#End Region

End Class
