' Handles the slip-header events of the order input form: lookups for the customer,
' person-in-charge, delivery-destination and summary codes, header date changes, cash/credit
' switching, memo editing, tax-total entry and the spreadsheet cell editors. Each code field
' follows one pattern. Space or F4 in KeyDown opens a search dialog and copies the chosen master
' record into the field and its name labels. Validating looks up a typed code only when the
' editor's Modified flag is set, clears the related fields when the lookup fails, and then resets
' Modified so the lookup is not repeated. Changes that alter the slip call
' ChangeKosinBtnStateToCanUse so the update button can be used, and date and cash/credit changes
' recompute the detail rows and redraw the editor from the current cell.
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


    'ItemSearchから引っ張って来た得意先マスタ情報を別に保持する
    'これは請求書枚数を取得時に更新する為（FK00にて情報として取得している）

#Region "初期ディスプレイ時に使用する項目"

#End Region

    ''' <summary>
    ''' Looks up the typed customer code with GetTokskStruct, limited to in-use records. A zero
    ''' return is success, and the values are then read from m_Toksk: the stored code, the trimmed
    ''' names, the tax-class label, and the cash/credit and tax-processing flags. A failed lookup or
    ''' a blank code clears the code, both names and the tax label, but m_Target keeps whatever
    ''' flags it held before.
    ''' </summary>
    Private Sub txtTokskCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTokskCd.Validating
        If CType(txtTokskCd, EditBase).Modified Then
            If txtTokskCd.Text <> "" Then
                If GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then
                    With m_Toksk
                        txtTokskCd.Text = .CD
                        txtTokskNm1.Text = .NM1.Trim
                        txtTokskNm2.Text = .NM2.Trim
                        ' The label is set from the customer's flags, and the same flags are
                        ' copied into m_Target so that GetSaikenInfo, radGenkakeFl_Click and
                        ' txtZeiSum_Validating work with this customer's settings.
                        SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                        With m_Target
                            .GENKAKE_FL = m_Toksk.GENKAKE_FL
                            .TAX_PROC_FL = m_Toksk.TAX_PROC_FL
                        End With
                    End With
                Else
                    txtTokskCd.Text = ""
                    txtTokskNm1.Text = ""
                    txtTokskNm2.Text = ""
                    lblZeiKbn.Text = ""
                End If
            Else
                txtTokskCd.Text = ""
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                lblZeiKbn.Text = ""
            End If
            ' Resetting Modified after the Text assignments above stops the next Validating from
            ' repeating the lookup until the user edits the field again.
            CType(txtTokskCd, EditBase).Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on Validated, after focus has left the slip date. ResetKjnDate gets False as its last
    ''' argument here, so detail delivery dates are never changed by a slip-date edit, unlike in
    ''' txtNoukiYmd_Validated.
    ''' </summary>
    Private Sub txtDenYmd_Validated(sender As Object, e As System.EventArgs) Handles txtDenYmd.Validated
        If CType(txtDenYmd, EditBase).Modified Then
            ResetKjnDate(txtDenYmd.Text, txtNoukiYmd.Text, True, False)

            'D10等で更新したデータの場合は現在の入力情報がDBのデータを元に戻すため、入力欄のデータを残すとエディター上の数量などと
            'スプレッドの数量などが異なる場合がある！！！
            EditorUpdateFromCell()

            CType(txtDenYmd, EditBase).Modified = False
        End If
    End Sub

    ''' <summary>
    ''' The user is asked whether the detail rows should follow only when option
    ''' FK01.gkinoJYU_USE_NOUKIMEISAI is on and the sheet holds at least one entered detail. The
    ''' answer becomes the last argument of ResetKjnDate.
    ''' </summary>
    Private Sub txtNoukiYmd_Validated(sender As Object, e As System.EventArgs) Handles txtNoukiYmd.Validated
        Dim lastRow As Integer          'スプレッドの最終行（行追加不可の場合は１つ上の行を設定する）
        Dim blnMeisaiNounyu As Boolean = False          '明細納期に変更を反映させるかどうか
        Dim strMsg As String            '納期クリアや更新に応じてメッセージを変更する用

        If CType(txtNoukiYmd, EditBase).Modified Then

            ' Worked example: with m_SpdInfo.DanSuu = 2, six sheet rows and row-adding allowed,
            ' lastRow = 5 - 2 = 3, which passes the check 3 >= 1. With only the two rows of the
            ' blank input block, lastRow = 1 - 2 = -1 and no question is asked.
            lastRow = Me.spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then _
               lastRow = lastRow - m_SpdInfo.DanSuu

            '1行以上あれば確認メッセージを表示する
            If lastRow >= m_SpdInfo.DanSuu - 1 Then

                If FK01.gkinoJYU_USE_NOUKIMEISAI Then

                    'ヘッダーの納期がクリアなのか、変更なのかで表示メッセージの内容を変更する
                    strMsg = "変更"
                    ' A blank header date after trimming switches the wording to clearing; any
                    ' other value keeps the change wording.
                    If Trim(txtNoukiYmd.Text) = "" Then strMsg = "クリア"

                    '2017/02/15
                    '納期更新の対象がある場合、メッセージボックスの応答がYesの場合は
                    '確認処理関数へ渡す引数のフラグをTrue(反映)に設定する
                    If MessageBox.Show("ヘッダ納期が" & strMsg & "されました。" _
                                       & vbNewLine & "明細納期も" & strMsg & "しますか？", _
                                       C_GAMEN_NAME, _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' Stays False when the option is off, when there are no detail rows, or
                        ' when the user answers No.
                        blnMeisaiNounyu = True
                    End If

                End If

            End If

            '明細納期変更を反映するように変更
            ResetKjnDate(txtDenYmd.Text, txtNoukiYmd.Text, True, blnMeisaiNounyu)

            'D10等で更新したデータの場合は現在の入力情報がDBのデータを元に戻すため、入力欄のデータを残すとエディター上の数量などと
            'スプレッドの数量などが異なる場合がある！！！
            EditorUpdateFromCell()

            ' Cleared only after the rows and the editor are refreshed, so a later Validated
            ' without a new edit does nothing.
            CType(txtNoukiYmd, EditBase).Modified = False

        End If
    End Sub


    ''' <summary>
    ''' 得意先と明細行の情報より請求先の債権側で必要な情報を取得する
    ''' </summary>
    ''' <param name="PI_ShowUtiwake">TRUEの場合、内訳画面を表示する</param>
    ''' <param name="PO_usrSaiken">請求先情報(ホントはAS_JDataの得意先情報が格納されるべき)</param>
    Private Function GetSaikenInfo(ByVal PI_ShowUtiwake As Boolean, _
                                   Optional ByRef PO_usrSaiken As FK20.typFK20Saiken = Nothing) As Integer
        ' -255 is the result unless the Try reaches its last step. Both the early exit after a
        ' failed CalcTokskSaiken and any caught exception therefore return -255, and their message
        ' is shown in Finally.
        GetSaikenInfo = -255

        Dim sMsg As String = ""
        Dim frmUtiwake As FRM_FK20_URI = Nothing
        Dim usrSaiken As FK20.typFK20Saiken = Nothing

        Try
            ' The condition part of the structure is initialized before the billing-customer
            ' fields, excluded slip numbers and credit-limit values are filled in from
            ' _sequenceCustomerInfo and m_Target.
            usrSaiken.Initialize_Joken()


            usrSaiken.SeqskCd = _sequenceCustomerInfo.SEQSK_CD
            usrSaiken.SeqskRm = _sequenceCustomerInfo.SEQSK_RM
            usrSaiken.SousaiSirskCd = _sequenceCustomerInfo.SOUSAI_SIRSK_CD       '得意先マスタの再編を考慮し、ここは再編先の請求先を代入
            usrSaiken.JogaiJDataNo = m_Target.JDATA_NO
            usrSaiken.JogaiUriDataNo = 0
            usrSaiken.JogaiNykDataNo = 0


            usrSaiken.YSN_T_DAY = _sequenceCustomerInfo.YSN_T_DAY
            usrSaiken.YSN_T_GAK = _sequenceCustomerInfo.YSN_T_GAK
            usrSaiken.YSN_R_DAY = _sequenceCustomerInfo.YSN_R_DAY
            usrSaiken.YSN_R_GAK = _sequenceCustomerInfo.YSN_R_GAK

            usrSaiken.TAX_HSU_FL = m_Toksk.TAX_HSU_FL

            ' A nonzero result aborts with the returned text behind a fixed heading. MyJyuKin,
            ' MyJyuZan, NotMyJyuZan and JunUrikkSaiken are read from usrSaiken only after this
            ' call.
            If FK20.CalcTokskSaiken(txtDenYmd.Text, usrSaiken, sMsg) <> 0 Then
                sMsg = "得意先債権情報の失敗しました。" & vbCrLf & vbCrLf & sMsg
                Exit Function
            End If

            'DDD 2014/3/1 請求先の債務分を集計している部分を自事業所請求分として集計する以下の処理を追加
            Dim xKIN As Decimal = CDec(lblGokeiKin.Text)
            ' Both totals are parsed from the displayed text with CDec. Text that is not numeric
            ' throws, which is caught below and returns -255.
            Dim xZEI As Decimal = CDec(txtZeiSum.Text)

            ' Worked example: with xKIN 10000, xZEI 1000, MyJyuKin 3000, MyJyuZan 500 and
            ' NotMyJyuZan 200, flag 0 gives JyuZan = 10000 + 1000 - 3000 + 500 + 200 = 8700,
            ' because the separately entered tax total is added.
            Select Case m_Target.TAX_PROC_FL
                Case 0

                    '請求先を用いた時の請求金額（税抜き）を求める為に請求トータルから担得意先で計上した売上分を減じる事で、
                    '請求先トータル（税抜き）の金額を求める（外税金額を含んでいるためマイナスの処理ともいえる）
                    usrSaiken.JyuZan = xKIN + xZEI - usrSaiken.MyJyuKin + usrSaiken.MyJyuZan + usrSaiken.NotMyJyuZan

                Case Else
                    ' Every other tax-processing flag leaves out the tax total, so the same
                    ' figures give 7700. EigyoSaiken then adds JunUrikkSaiken, for example 2000 +
                    ' 7700 = 9700.
                    usrSaiken.JyuZan = xKIN - usrSaiken.MyJyuKin + usrSaiken.MyJyuZan + usrSaiken.NotMyJyuZan


            End Select
            'EDD 2014/3/1
            '請求先の営業債権はその請求先が請求を寄せてくる得意先たちの前受金額を減じた分の売上と請求残額をあらわす数字となる
            usrSaiken.EigyoSaiken = usrSaiken.JunUrikkSaiken + usrSaiken.JyuZan


            ' The breakdown dialog is shown modally with the computed figures only when
            ' PI_ShowUtiwake is True. It is disposed and set to Nothing at once, so Finally does
            ' not dispose it again.
            If PI_ShowUtiwake = True Then
                frmUtiwake = New FRM_FK20_URI(usrSaiken)
                Call frmUtiwake.ShowDialog(Me)
                Call frmUtiwake.Dispose() : frmUtiwake = Nothing
            End If

            ' PO_usrSaiken is assigned only here, after every step has succeeded, so on failure it
            ' keeps the value the caller passed in.
            PO_usrSaiken = usrSaiken.Clone
            GetSaikenInfo = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the exception was caught. The same pattern is used by the other
            ' handlers.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If Not frmUtiwake Is Nothing Then
                Try
                    Call frmUtiwake.Dispose() : frmUtiwake = Nothing
                Catch ex As Exception

                End Try
            End If


            ' One exit point for messages: both the calculation failure and a caught exception
            ' leave text in sMsg.
            If sMsg <> "" Then
                Call MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Space or F4 opens the person-in-charge search dialog, restricted by m_sKnskInitJigyouCd,
    ''' unless the field is read-only. Enter moves focus to the next control, and Shift+Enter moves
    ''' it to the previous one.
    ''' </summary>
    Private Sub txtTanCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4

                If CType(txtTanCd, EditBase).ReadOnly = True Then Exit Sub

                ' Marking the key handled keeps Space or F4 from reaching the editor itself.
                e.Handled = True

                ' A nonzero return from the search leaves the field, labels and m_Tanto unchanged.
                If FK02.FK02_Search_Tanto(txtTanCd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) <> 0 Then

                Else
                    ' The update button is enabled only when the chosen code differs from the one
                    ' already in the box.
                    If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                        ChangeKosinBtnStateToCanUse()       '更新可能とする
                    End If

                    m_Tanto = FK02.gusrFK02_Tanto

                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        ' Modified is cleared before the Text and label updates finish, so leaving
                        ' the field afterwards does not search again.
                        CType(txtTanCd, EditBase).Modified = False
                        lblTanRm.Text = .TAN_RM
                        lblJigyouRm.Text = .JIGYOU_RM
                    End With

                    '2011/02/24 明細画面から担当者の設定ができるようにしたため、個別担当者コードから個別情報補完の処理を追加
                    Call txtTanCd_Validating(txtTanCd, Nothing)

                End If

            Case Keys.Enter

                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

        End Select
    End Sub

    ''' <summary>
    ''' 担当者コードを検証する
    ''' </summary>
    ''' <param name="sender">   イベントソース </param>
    ''' <param name="e">        入力検証イベントデータ </param>
    ''' <remarks></remarks>
    Private Sub txtTanCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating
        ' A typed code is searched without a dialog and without the office restriction used by
        ' KeyDown. A failure or a blank code resets m_Tanto through Initialize as well as the
        ' labels, and txtNounyuCd_KeyDown later reads m_Tanto.JIGYOU_CD from it.
        If CType(txtTanCd, EditBase).Modified = True Then
            If txtTanCd.Text <> "" Then
                'ここでKNSK_INIT_KANRI_TANTOは任意！
                If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "") = 0 Then

                    m_Tanto = FK02.gusrFK02_Tanto

                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        lblTanRm.Text = .TAN_RM
                        lblJigyouRm.Text = .JIGYOU_RM

                    End With

                Else

                    m_Tanto.Initialize()
                    txtTanCd.Text = ""
                    lblTanRm.Text = ""
                    lblJigyouRm.Text = ""

                End If
            Else

                m_Tanto.Initialize()
                txtTanCd.Text = ""
                lblTanRm.Text = ""
                lblJigyouRm.Text = ""

            End If
            CType(txtTanCd, EditBase).Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Space or F4 opens the delivery-destination search. Its condition depends on
    ''' FK01.gunyKNSK_INIT_URI_NOUNYU: the current person's office, the customer code, or, for any
    ''' other setting, neither. The text present before the search is passed through
    ''' FK02.gusrFK02_NounyuCdTop.
    ''' </summary>
    Private Sub txtNounyuCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNounyuCd.KeyDown
        Dim intRtn As Integer
        Dim JoukenDate As New typNounyuKnskInitJoken

        Dim sTopValue As String = txtNounyuCd.Text

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4

                If CType(txtNounyuCd, EditBase).ReadOnly = True Then Exit Sub

                e.Handled = True

                JoukenDate.Initialize()

                '検索条件の設定
                Select Case FK01.gunyKNSK_INIT_URI_NOUNYU

                    Case FKDef.genmKnskInitUriNounyu.TanJigyou
                        ' m_Tanto holds the last successful person lookup and is initialized after
                        ' a failed one, so the office condition can be blank.
                        JoukenDate.JigyouCd = m_Tanto.JIGYOU_CD

                    Case FKDef.genmKnskInitUriNounyu.Toksk
                        JoukenDate.TokskCd = txtTokskCd.Text

                End Select


                FK02.gusrFK02_NounyuCdTop = sTopValue
                intRtn = FK02.FK02_Search_Nounyusaki(JoukenDate.TokskCd, _
                                                       txtNounyuCd.Text, True, FK02.FK02Siyokbn.SiyoOn, JoukenDate.JigyouCd)

                If intRtn = 0 Then
                    If txtNounyuCd.Text <> FK02.gusrFK02_Nounyu.NOUNYU_CD Then
                        ChangeKosinBtnStateToCanUse()       '更新可能とする
                    End If

                    With FK02.gusrFK02_Nounyu
                        txtNounyuCd.Text = .NOUNYU_CD
                        CType(txtNounyuCd, EditBase).Modified = False
                        txtNounyuNm1.Text = .NOUNYU_NM1
                        txtNounyuNm2.Text = .NOUNYU_NM2

                        ' Address and phone are copied only when option
                        ' FK01.gkinoJYU_USE_NOUNYUSAKIADR is on; otherwise the existing address
                        ' fields stay as they are.
                        If FK01.gkinoJYU_USE_NOUNYUSAKIADR Then
                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO
                        End If

                    End With
                End If

            Case Keys.Enter

                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

        End Select
    End Sub

    ''' <summary>
    ''' A typed code is searched with no customer or office condition. A failure clears all seven
    ''' fields. A blank code asks before clearing the names and address, and answering No keeps them
    ''' next to the empty code.
    ''' </summary>
    Private Sub txtNounyuCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtNounyuCd.Validating

        If CType(txtNounyuCd, EditBase).Modified = True Then
            If txtNounyuCd.Text <> "" Then
                If FK02.FK02_Search_Nounyusaki("", txtNounyuCd.Text, False, FK02.FK02Siyokbn.SiyoOn, "") = 0 Then
                    With FK02.gusrFK02_Nounyu

                        txtNounyuCd.Text = .NOUNYU_CD
                        txtNounyuNm1.Text = .NOUNYU_NM1
                        txtNounyuNm2.Text = .NOUNYU_NM2

                        If FK01.gkinoJYU_USE_NOUNYUSAKIADR Then

                            txtPostNo.Text = .POST_NO
                            txtAdr1.Text = .ADR1     '納入先住所
                            txtAdr2.Text = .ADR2
                            txtTelNo.Text = .TELNO   '納入先電話番号

                        End If

                    End With
                Else

                    'エラーの場合、マスタ範囲外なので数値をクリアする
                    txtNounyuCd.Text = ""
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""

                End If

            Else

                '20141030 確認メッセージ追加
                'コード値が未入力なら納入先名も自動クリア
                If MessageBox.Show("コード以外の納入先情報も表示クリアしますか？", _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    txtNounyuNm1.Text = ""
                    txtNounyuNm2.Text = ""
                    txtPostNo.Text = ""
                    txtAdr1.Text = ""
                    txtAdr2.Text = ""
                    txtTelNo.Text = ""
                End If

            End If
            CType(txtNounyuCd, EditBase).Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Summary-code search: Space or F4 opens the dialog unless the field is read-only, and Enter
    ''' moves focus. The update button is enabled only for a different code.
    ''' </summary>
    Private Sub txtTekiCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTekiCd.KeyDown
        Dim intRtn As Integer

        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                If CType(txtTekiCd, EditBase).ReadOnly = True Then Exit Sub

                e.Handled = True
                intRtn = FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True)

                If intRtn = 0 Then
                    If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                        ChangeKosinBtnStateToCanUse()       '更新可能とする
                    End If

                    With FK02.gusrFK02_Tekiyou
                        txtTekiCd.Text = .TEKI_CD
                        CType(txtTekiCd, EditBase).Modified = False
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                End If

            Case Keys.Enter

                e.Handled = True
                Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

        End Select
    End Sub

    ''' <summary>
    ''' Unlike the other code fields, a blank summary code leaves the names untouched; only a failed
    ''' lookup of a typed code clears them.
    ''' </summary>
    Private Sub txtTekiCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating
        If CType(txtTekiCd, EditBase).Modified = True Then
            If txtTekiCd.Text <> "" Then
                If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
                    With FK02.gusrFK02_Tekiyou
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                Else
                    txtTekiCd.Text = ""
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If
            End If
            CType(txtTekiCd, EditBase).Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons, and the sender's name decides the new flag. Clicking the flag
    ''' already set ends as success without any work. Otherwise the flag is stored first, the
    ''' slip-category list is rebuilt, the detail rows are updated, and the tax label and editor are
    ''' refreshed. A nonzero return or an exception leaves blnRet False, which moves the form to
    ''' MyMode.InitErr and tells the user to close and reopen it. m_Target.GENKAKE_FL keeps the new
    ''' value in that case.
    ''' </summary>
    Private Sub radGenkakeFl_Click(sender As Object, e As EventArgs) Handles radGenkakeFl_Cash.Click, radGenkakeFl_Kake.Click
        Dim sMsg As String = ""
        Dim NewGenkakeFl As FKDef.genmGenKakeFl
        Dim blnRet As Boolean = False

        Try
            If CType(sender, Control).Name = radGenkakeFl_Cash.Name Then
                NewGenkakeFl = FKDef.genmGenKakeFl.Cash
            Else
                NewGenkakeFl = FKDef.genmGenKakeFl.Kake
            End If

            If m_Target.GENKAKE_FL = NewGenkakeFl Then
                blnRet = True
                Exit Try
            End If

            m_Target.GENKAKE_FL = NewGenkakeFl
            ' Input is blocked while rows are rebuilt; Finally re-enables the form on every path.
            Me.Enabled = False

            'コンボボックスの表示設定（且つ、作り直し）
            ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL)

            Select Case m_Target.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    ' Each flag passes its own fixed code string to FK07_GetDenkuIdx, which
                    ' searches m_DenkuJyu for the initial slip-category index.
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "420")

                Case Else
                    m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuJyu, "410")

            End Select

            If Me.SpdReplaceDenku_ForGenkakeFlChanging(sMsg) <> 0 Then Exit Try

            With m_Target
                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
            End With

            ShowEditor(m_curRow, m_curCol, False, False)
            ChangeKosinBtnStateToCanUse()       '更新可能とする


            blnRet = True

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' When m_IsSkip_GenkakeFl is set, both radio buttons lose TabStop again after a click,
            ' so Tab keeps skipping them.
            If m_IsSkip_GenkakeFl Then
                radGenkakeFl_Kake.TabStop = False
                radGenkakeFl_Cash.TabStop = False
            End If

            Me.Enabled = True
            If blnRet = False Then SubChangeMode(MyMode.InitErr)

            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If blnRet = False Then
                MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" & vbNewLine & _
                                "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The memo is passed through the shared MDL_Main.g_sMemo: it is set before the dialog opens
    ''' and read back after OK. Only a changed memo updates m_Target, the button caption and colour,
    ''' and the one-line label. For example, "A" CR LF "B" is shown as "A  B" because CR and LF each
    ''' become a space.
    ''' </summary>
    Private Sub btnMemo_Click(sender As Object, e As System.EventArgs) Handles btnMemo.Click
        Dim strMsg As String = ""
        Dim frmMemo As FRM_D06_002 = Nothing

        Try
            MDL_Main.g_sMemo = m_Target.MEMO
            frmMemo = New FRM_D06_002
            Call frmMemo.ShowDialog(Me)

            If frmMemo.DialogResult = Windows.Forms.DialogResult.OK Then
                If MDL_Main.g_sMemo <> m_Target.MEMO Then
                    m_Target.MEMO = MDL_Main.g_sMemo
                    If m_Target.MEMO.Trim = "" Then
                        Me.btnMemo.Text = "メモ 無"
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        Me.btnMemo.Text = "メモ 有"
                        Me.btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    Me.lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")

                    ChangeKosinBtnStateToCanUse()     '更新可能とする
                End If
            End If

            ' The form is disposed and set to Nothing on the normal path, so the Finally guard
            ' disposes it only after an exception.
            Call frmMemo.Dispose()
            frmMemo = Nothing

            Com09.SetFocusToNextControl(Me, Me.btnMemo, True, True, True)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If Not frmMemo Is Nothing Then
                Try
                    Call frmMemo.Dispose()
                    frmMemo = Nothing
                Catch ex As Exception

                End Try
            End If

            If strMsg <> "" Then
                Call System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any change of the upload check box makes the slip updatable.
    ''' </summary>
    Private Sub chkDenchoUpload_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkDenchoUpload.CheckedChanged
        ChangeKosinBtnStateToCanUse()       '更新可能とする
    End Sub

    ''' <summary>
    ''' Shows the locked background colour while the check box is disabled, and a transparent one
    ''' otherwise.
    ''' </summary>
    Private Sub chkDenchoUpload_EnabledChanged(sender As Object, e As System.EventArgs) Handles chkDenchoUpload.EnabledChanged
        With chkDenchoUpload
            If .Enabled Then
                .BackColor = Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Space or F4 works only while the side button is shown. On OK, the tax total is the sum of
    ''' IKKATUZEI over MDL_Main.g_TotalByZeirit; for example, entries 800 and 160 give 960. Modified
    ''' is then forced True and Validating is called directly to refresh the total label.
    ''' </summary>
    Private Sub txtZeiSum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZeiSum.KeyDown
        Dim strMsg As String = ""

        Try
            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    If Me.txtZeiSum.SideButtons(0).Visible = ButtonVisibility.NotShown Then Exit Try

                    e.Handled = True

                    Using frm As New FRM_D06_005(m_Target.TAX_PROC_FL)

                    If frm.ShowDialog(Me) = DialogResult.OK Then
                        Me.txtZeiSum.Value = 0
                        For i As Integer = 0 To MDL_Main.g_TotalByZeirit.Count - 1
                            Me.txtZeiSum.Value += MDL_Main.g_TotalByZeirit(i).IKKATUZEI
                        Next

                        CType(txtZeiSum, EditBase).Modified = True
                        ' Nothing is passed for the event arguments, and txtZeiSum_Validating
                        ' checks e before setting Cancel.
                        Call Me.txtZeiSum_Validating(Nothing, Nothing)
                        ChangeKosinBtnStateToCanUse()       '更新可能とする
                    End If
                    End Using
                Case Keys.Enter
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                Call System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the grand total only for the DenSoto and DenMeisaiSoto tax-processing flags:
    ''' lblGokeiKin = m_BdTotal.KIN + tax, for example 10000 + 960 = 10960. On OverflowException the
    ''' tax is reset to 0, the label shows KIN alone, and Cancel keeps focus in the field when real
    ''' event arguments were given.
    ''' </summary>
    Private Sub txtZeiSum_Validating(sender As Object, _
                                     e As CancelEventArgs) Handles txtZeiSum.Validating
        Dim strMsg As String = ""

        Try
            If CType(txtZeiSum, EditBase).Modified Then
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto,
                         FKDef.genmTaxProcFl.DenMeisaiSoto
                        Me.SetNumericLabelText(Me.lblGokeiKin, m_BdTotal.KIN + CDec(txtZeiSum.Value), "")
                End Select

                CType(txtZeiSum, EditBase).Modified = False
            End If
        Catch ex As OverflowException
            strMsg = "入力した外税計が大きすぎます。"
            Me.txtZeiSum.Value = 0
            Me.SetNumericLabelText(Me.lblGokeiKin, m_BdTotal.KIN + CDec(txtZeiSum.Value), "")

            If Not e Is Nothing Then e.Cancel = True
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If strMsg <> "" Then
                Call System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the editor's own drop-down and calls that editor's KeyDown handler with a
    ''' constructed F4 key, so the drop-down button opens the same search as F4.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) _
            Handles txtEditorStr_Cd.DropDownOpening, _
                    txtEditorNum.DropDownOpening, _
                    txtEditorStr_Nm.DropDownOpening
        e.Cancel = True

        Dim keyArgs As New KeyEventArgs(Keys.F4)

        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, keyArgs)

            Case txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, keyArgs)

            Case txtEditorNum.Name
                txtEditorNum_KeyDown(sender, keyArgs)

        End Select
    End Sub

    ''' <summary>
    ''' Shows the guidance text for the current cell. When a date editor that holds a value receives
    ''' focus, the two characters starting at position 4 of its text are selected.
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, _
                                   e As System.EventArgs) _
            Handles txtEditorStr_Cd.GotFocus, _
                    txtEditorNum.GotFocus, _
                    txtEditorStr_Nm.GotFocus, _
                    cboEditor_Tani.GotFocus, _
                    cboEditor_Syukka.GotFocus, _
                    cboEditor_Kazei.GotFocus, _
                    cboEditor_Hinsyu.GotFocus, _
                    cboEditor_Denku.GotFocus, _
                    txtEditorYmd.GotFocus

        ShowSetumei("", m_curRow, m_curCol)

        Select Case TypeName(sender)
            Case "Ctl_GcColorDate"
                Dim sDateCtl As Ctl_GcColorDate = CType(sender, Ctl_GcColorDate)
                If IsNothing(sDateCtl.Value) = False Then
                    CType(sDateCtl, EditBase).SelectionStart = 4
                    CType(sDateCtl, EditBase).SelectionLength = 2
                End If
                sDateCtl = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Keys go to FncItiranKeyDown only while the control's list is closed and the key is not
    ''' already handled, so arrow and Enter keys still work inside an open drop-down.
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, _
                                  e As System.Windows.Forms.KeyEventArgs) _
            Handles cboEditor_Tani.KeyDown, _
                    cboEditor_Syukka.KeyDown, _
                    cboEditor_Kazei.KeyDown, _
                    cboEditor_Hinsyu.KeyDown, _
                    cboEditor_Denku.KeyDown, _
                    txtEditorYmd.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(sender) = False Then
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            Else
                '特に何もしない
            End If
        End If
    End Sub

End Class
