' Computes line amounts and per-line tax, and runs the save flow for a new slip, an edited slip
' and a bulk tax update. Each save method commits the pending spread edit and disables the form.
' It then fills internal structures through helpers that return True on failure, and checks the
' supplier's payment close state. From that check it builds either a blocking error or a Yes/No
' question. If the save goes ahead, it fills m_BgKousin, clears m_BgKick and starts bgwKousin
' asynchronously. Any early exit, cancel or exception instead ends in a Finally block that writes
' an Err result into m_BgKousin and calls SubAfterKousinBtn.
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Editors.Fields.Behaviors
Imports GrapeCity.Win.Editors.SpreadBook
Imports GrapeCity.Win.Editors.Formatter
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '員数、重量、単価の積で金額を算出
    Private Sub AutoCalc_Kin(ByVal PI_GTankaKbn As String, ByVal PI_Insu As Decimal, ByVal PI_Jur As Decimal, ByVal PI_Tanka As Decimal, ByVal PI_KngHsuFl As genmKngHsuFl, ByRef PO_Kin As Decimal)
        ' ERR_MSG stays empty unless an unexpected exception or an overflow occurs, and only a
        ' non-empty value makes the Finally block show a warning.
        Dim ERR_MSG As String = ""

        Dim W_isOverflow As Boolean = False    ' オーバーフローフラグ

        Dim W_Kin As Decimal = 0

        Try

            ' Only the exact string "K" selects weight times price; any other value, including
            ' "T", an empty string or Nothing, uses count times price. Example: "K", weight 1.234,
            ' price 100 gives 123.4, which is then rounded to 0 decimals by the rule in
            ' PI_KngHsuFl.
            If PI_GTankaKbn = "K" Then      '額面単価区分 K:重量単価 T:個数単価
                '重量単価の場合は重量と単価の積
                W_Kin = Com07.COM07_RoundDecimal(PI_Jur * PI_Tanka, 0, PI_KngHsuFl, True)
            Else
                '上記以外の場合は員数と単価の積
                W_Kin = Com07.COM07_RoundDecimal(PI_Insu * PI_Tanka, 0, PI_KngHsuFl, True)
            End If

            '↓↓2014/09/17 ADD BEGIN
            '========================
            '算出金額の範囲チェック
            ''2019/06/03 Upd Start 互い違いDB対応 範囲加算済み
            If W_Kin < -999999999 OrElse W_Kin > 9999999999D Then
                ' The accepted range is -999999999 to 9999999999, so the lower bound has one digit
                ' fewer than the upper; for example, 10000000000 or -1000000000 is treated as an
                ' overflow.
                W_isOverflow = True
            End If
            ''2019/06/03 Upd End
            '↑↑2014/09/17 ADD END

        Catch ex As System.OverflowException
            ' A product outside the range of Decimal raises OverflowException during the
            ' multiplication, and it is handled the same way as a failed range check.
            W_isOverflow = True
        Catch ex As Exception
            'キャッチした例外をログ出力
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is the current method, so the message names this method
            ' and its class; W_Kin is not reset on this path.
            ERR_MSG = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' On overflow the amount is forced to 0, and the overflow text replaces any other
            ' message, so the user sees a single warning.
            If W_isOverflow Then
                W_Kin = 0
                ERR_MSG = "金額の自動計算でオーバーフローしました。" & vbCrLf &
                          "員数、重量、単価を再入力して下さい。"
            End If
            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        ' The output is assigned after the Try block, so the caller always receives a value (0
        ' after an overflow), and the method never rethrows.
        PO_Kin = W_Kin
    End Sub

    ' 行別消費税額の算出
    ' PI_Kin:自動計算前の金額
    Private Sub AutoCalc_LineZei(ByVal PI_Kin As Decimal, ByVal PI_TaxProcFl As genmTaxProcFl, ByVal PI_TaxHsuFl As genmTaxHsuFl, ByVal PI_Zeirit As Integer, ByRef PO_Zeioff As Decimal, ByRef PO_Zei As Decimal)
        Dim ERR_MSG As String = ""
        Dim W_isOverflow As Boolean = False    ' オーバーフローフラグ
        ' Both outputs start at 0, so a failure before the tax helper fills them leaves zeros.
        Dim W_Zei As Decimal = 0
        Dim W_Zeioff As Decimal = 0

        Try
            '伝票入力時消費税処理区分の判定はSpdList_Cellnew実行時に行うため、ここは判定しない。

            'マスタ．消費税処理区分(伝票入力時の消費税処理区分)
            Select Case PI_TaxProcFl
                ' The DenUti setting passes Com07_Zeikbn.Uti to COM07_CalcZeiOff, while the three
                ' settings in the next Case share Com07_Zeikbn.Soto; the helper fills W_Zeioff and
                ' W_Zei by reference from PI_Kin and PI_Zeirit.
                Case genmTaxProcFl.DenUti
                    'マスタ．消費税率　元に消費税額を求める
                    Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Uti, PI_TaxHsuFl, W_Zeioff, W_Zei)
                Case genmTaxProcFl.SeiqSoto, genmTaxProcFl.DenSoto, genmTaxProcFl.DenMeisaiSoto
                    'マスタ．消費税率　元に消費税額を求める
                    Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, PI_TaxHsuFl, W_Zeioff, W_Zei)
                ' Any other tax setting computes no line tax. Example: PI_Kin 5000 gives a
                ' tax-excluded amount of 5000 and a tax of 0.
                Case Else
                    W_Zeioff = PI_Kin
                    W_Zei = 0
            End Select

            ' Tax and tax-excluded amount are checked against the same range used for amounts, and
            ' either one out of range counts as an overflow.
            If W_Zei < -999999999 OrElse W_Zei > 9999999999D _
                OrElse W_Zeioff < -999999999 OrElse W_Zeioff > 9999999999D Then
                W_isOverflow = True
            End If

        Catch ex As System.OverflowException
            W_isOverflow = True
        Catch ex As Exception
            'キャッチした例外をログ出力
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ERR_MSG = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' Both outputs are zeroed together, so the caller never gets a tax without its
            ' matching tax-excluded amount.
            If W_isOverflow Then
                W_Zei = 0
                W_Zeioff = 0
                ERR_MSG = "行別消費税の自動計算でオーバーフローしました。" & vbCrLf &
                          "員数、重量、単価を再入力して下さい。"
            End If

            If ERR_MSG <> "" Then
                MessageBox.Show(ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        ' Both outputs are written after the Try block, so they are set on every path, including
        ' after an error dialog.
        PO_Zei = W_Zei
        PO_Zeioff = W_Zeioff
    End Sub

    'データ追加
    Private Sub SubDataInsert()
        ' sErrMsg holds the blocking error, and the Finally block copies it into m_BgKousin.ErrMsg
        ' whenever the worker was not started.
        Dim sErrMsg As String = ""      'エラーメッセージ
        Dim sQuestionMsg As String = ""      '問い合わせメッセージ
        Dim ctlFocus As System.Windows.Forms.Control = Nothing
        ' The focus row, column and control stay at -1 and Nothing unless ErrCheck_2 sets them;
        ' they are passed on to m_BgKousin in the Finally block.
        Dim nFocusRow As Integer = -1
        Dim nFocusCol As Integer = -1
        ' pErrSetPrg becomes True only after RunWorkerAsync is called. Until then every exit,
        ' including Exit Sub inside Try, ends in the Finally block's error report.
        Dim pErrSetPrg As Boolean = False    'エラー処理済みフラグ

        Try
            ' The flag is cleared first so that a cancelled or failed insert does not keep an
            ' earlier request to print the label.
            m_bLetSokudenNyukaLabel = False

            'スプレッドの確定
            CellUpdateFromEditor(btnF5)

            '画面上全コントロール不活性
            Me.Enabled = False

            'ログ書き込み
            FK01.FK01_WriteOpeLog("追加", "仕入先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            ''↓↓2014/10/23 ADD BEGIN
            'スプレッドからコレクションへ展開
            If Me.ReadSpdToList(sErrMsg) Then
                ' Each preparation helper returns True on failure and writes its text into
                ' sErrMsg. The helpers run in a fixed order, and the first failure stops the save
                ' through the Finally block.
                Exit Sub
            End If

            'データチェック&ローカルに結果を保持
            If Me.ErrCheck_2(ctlFocus, nFocusRow, nFocusCol, sErrMsg) Then
                ' ErrCheck_2 also returns which control, row and column to focus, so the screen
                ' can point at the offending entry.
                Exit Sub
            End If

            '画面上のコントロールから構造体へ展開
            If ReadHdControlsToStruct(sErrMsg) Then
                Exit Sub
            End If

            'スプレッド情報を明細BD構造体へ更新
            If UpdateBdList(sErrMsg) Then
                Exit Sub
            End If

            ''↑↑2014/10/23 ADD END

            If SetYoteiData_Tudo(sErrMsg) Then
                ' SetYoteiData_Tudo is the last preparation step before the close-state check. A
                ' failure here is reported the same way as the earlier steps.
                Exit Sub
            End If

            '締切処理されていれば、仕入帳以降のマスタデータ更新処理は行わない
            If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then
                ' The close check runs only when the supplier has a last close date. The dates are
                ' compared as strings, so both sides must share the same fixed-width digit format
                ' for the ordering to hold. For an insert, the slip's close date is the one shown
                ' on screen.
                Dim sCheckDate As String = Com06.Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                Dim sSimeYmd As String = txtSimeYmd.Text
                Dim sSimeYmd_Disp As String = txtSimeYmd.DisplayText
                Select Case sCheckDate
                    ' A last close date earlier than the slip's close date means that period is
                    ' not yet closed, so no message is added.
                    Case Is < sSimeYmd
                        '締日より前のデータ
                    Case sSimeYmd             '締日と同じデータ
                        ' A last close date equal to the slip's close date branches on SHA_FL and
                        ' CHU_PRN_FL to choose the wording. When gunySIHAKYOKA_KBN is Ari the
                        ' situation becomes a question; otherwise it becomes an error that stops
                        ' the insert.
                        If m_Sihsk.SHA_FL = 1 Then
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            Else
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sErrMsg = sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "登録できません。"
                                Else
                                    sErrMsg = sSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                    "登録できません。"
                                End If
                                ' The insert stops with sErrMsg set and without a question, and
                                ' the Finally block reports the error.
                                Exit Sub
                            End If
                        Else
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書未発行です。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                                End If
                            Else
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sErrMsg = sSimeYmd_Disp & "の支払締切済みですので登録できません。"
                                Else
                                    sErrMsg = sSimeYmd_Disp & "の支払締切済みですので登録できません。" & vbCrLf &
                                    "支払書は未発行です。"
                                End If
                                Exit Sub
                            End If
                        End If
                    ' A last close date later than the slip's close date is allowed only with
                    ' gunySIHAKYOKA_KBN Ari. Without it the insert is blocked whatever the value
                    ' of CHU_PRN_FL.
                    Case Else
                        If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                            If m_Sihsk.CHU_PRN_FL = 0 Then
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf & vbCrLf
                            Else
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf & vbCrLf
                            End If
                        Else
                            sErrMsg = sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                            "登録できません。"
                            Exit Sub
                        End If
                End Select
            End If

            'メッセージがある場合は問い合わせ
            If sQuestionMsg <> "" Then
                ' Button2 (No) is the default, so pressing Enter cancels. Any answer except Yes
                ' exits, and the Finally block then passes an Err result with an empty message to
                ' SubAfterKousinBtn.
                If MessageBox.Show(sQuestionMsg & "この内容で登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            '在庫速伝ラベル　印刷するか否か
            m_bLetSokudenNyukaLabel = chkSokuden_NyukaLabel.Checked

            'BG更新処理
            With m_BgKousin
                ' Initialize clears the previous run's result before the task type and maintenance
                ' time are set.
                .Initialize()

                ' The two simultaneous modes map to their own insert task types, and every other
                ' mode uses DataInsert. The Finally block repeats the same mapping so that an
                ' error result carries the matching type.
                If Me.m_Mode = MyMode.DoujiSir Then
                    .TaskType = bgKousinType.DataInsert_DoujiSir        '更新処理の種類
                ElseIf Me.m_Mode = MyMode.DoujiHtuSir Then
                    .TaskType = bgKousinType.DataInsert_DoujiHtuSir        '更新処理の種類
                Else
                    .TaskType = bgKousinType.DataInsert        '更新処理の種類
                End If
                ' The maintenance timestamp comes from the server connection, not the client
                ' clock.
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'BG更新のKICK情報初期化
            m_BgKick.Initialize()

            'BG更新スタート
            Me.bgwKousin.RunWorkerAsync()

            ' From this point the Finally block skips its error report, because the background
            ' update has been started.
            pErrSetPrg = True

        Catch ex As Exception
            'キャッチした例外をログ出力
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' This path runs on every early exit, user cancel or exception. It rebuilds m_BgKousin
            ' with an Err result, the message and the focus data, then calls SubAfterKousinBtn.
            If Not pErrSetPrg Then
                'BG更新処理
                With m_BgKousin
                    .Initialize()

                    If Me.m_Mode = MyMode.DoujiSir Then
                        .TaskType = bgKousinType.DataInsert_DoujiSir        '更新処理の種類
                    ElseIf Me.m_Mode = MyMode.DoujiHtuSir Then
                        .TaskType = bgKousinType.DataInsert_DoujiHtuSir        '更新処理の種類
                    Else
                        .TaskType = bgKousinType.DataInsert        '更新処理の種類
                    End If
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErrMsg
                    .FocusRow = nFocusRow
                    .FocusCol = nFocusCol
                    .FocusCtl = ctlFocus
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    'データ変更
    Private Sub SubDataUpdate()
        Dim sErrMsg As String = ""      'エラーメッセージ
        Dim sQuestionMsg As String = ""      '問い合わせメッセージ
        Dim ctlFocus As System.Windows.Forms.Control = Nothing
        Dim nFocusRow As Integer = -1
        Dim nFocusCol As Integer = -1
        Dim pErrSetPrg As Boolean = False    'エラー処理済みフラグ

        Try
            ' The label flag is cleared first, so it is set only when the update reaches the point
            ' of starting the worker.
            m_bLetSokudenNyukaLabel = False

            'スプレッドの確定
            CellUpdateFromEditor(btnF5)

            '画面上全コントロール不活性
            Me.Enabled = False

            'ログ書き込み
            FK01.FK01_WriteOpeLog("修正", "仕入No: " & txtDenNo.Text & ", 仕入先コード: " & txtSirskCd.Text & ", 伝票日付: " & txtDenYmd.Text.Trim)

            ''↓↓2014/10/23 ADD BEGIN
            'スプレッドからコレクションへ展開
            If Me.ReadSpdToList(sErrMsg) Then
                ' Preparation follows the same sequence as an insert, and the first helper that
                ' returns True stops the update.
                Exit Sub
            End If

            'データチェック&ローカルに結果を保持
            If Me.ErrCheck_2(ctlFocus, nFocusRow, nFocusCol, sErrMsg) Then
                Exit Sub
            End If

            '画面上のコントロールから構造体へ展開
            If ReadHdControlsToStruct(sErrMsg) Then
                Exit Sub
            End If

            'スプレッド情報を明細BD構造体へ更新
            If UpdateBdList(sErrMsg) Then
                Exit Sub
            End If

            ''↑↑2014/10/23 ADD END

            If SetYoteiData_Tudo(sErrMsg) Then
                Exit Sub
            End If

            '締切処理されていれば、仕入帳以降のマスタデータ更新処理は行わない
            If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then
                ' Unlike an insert, the slip's stored close date (m_SirOld.SIME_YMD) is used for
                ' the first check and for its display text. The close date on screen is kept apart
                ' as the new, tentative close date.
                Dim sCheckDate As String = Com06.Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                Dim sSimeYmd As String = Com06.Com06_99toDD(m_SirOld.SIME_YMD)
                Dim sSimeYmd_Disp As String = Com06.ToYMDFormat(sSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                Dim sKariSimeYmd As String = txtSimeYmd.Text
                Dim sKariSimeYmd_Disp As String = txtSimeYmd.DisplayText
                Select Case sCheckDate
                    ' In this first check every branch without gunySIHAKYOKA_KBN Ari is empty, so
                    ' the stored close date can only add a question, never block the update.
                    Case Is < sSimeYmd
                        '締日より前のデータ
                    Case sSimeYmd             '締日と同じデータ
                        If m_Sihsk.SHA_FL = 1 Then
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                                End If
                            Else
                            End If
                        Else
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書未発行です。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                End If

                            Else
                            End If
                        End If
                    Case Else
                        If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                            If m_Sihsk.CHU_PRN_FL = 0 Then
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                            Else
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                            End If
                        Else
                        End If
                End Select

                '一括税額更新に失敗した時の「支払締日を」以降のメッセージ作成用
                If sSimeYmd <> sKariSimeYmd Then
                    Select Case sCheckDate
                        Case Is < sKariSimeYmd
                            '締日より前のデータ
                        Case sKariSimeYmd             '締日と同じデータ
                            If m_Sihsk.SHA_FL = 1 Then
                                If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                    If m_Sihsk.CHU_PRN_FL = 0 Then
                                        sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                    Else
                                        sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                                    End If
                                Else
                                    If m_Sihsk.CHU_PRN_FL = 0 Then
                                        sErrMsg = sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "修正できません。"
                                    Else
                                        sErrMsg = sKariSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                        "修正できません。"
                                    End If
                                    Exit Sub
                                End If
                            Else
                                If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                    If m_Sihsk.CHU_PRN_FL = 0 Then
                                        sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                    Else
                                        sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済み、支払書未発行です。" & vbCrLf &
                                            "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                    End If
                                Else
                                    If m_Sihsk.CHU_PRN_FL = 0 Then
                                        sErrMsg = sKariSimeYmd_Disp & "の支払締切済みですので修正できません。"
                                    Else
                                        sErrMsg = sKariSimeYmd_Disp & "の支払締切済みですので修正できません。" & vbCrLf &
                                        "支払書は未発行です。"
                                    End If
                                    Exit Sub
                                End If
                            End If
                        Case Else
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sKariSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                                End If
                            Else
                                sErrMsg = sKariSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                "修正できません。"
                                Exit Sub
                            End If
                    End Select

                    If sQuestionMsg <> "" Then
                        ' The note that the close date is being changed is placed before the
                        ' question only when at least one close-state question was produced.
                        sQuestionMsg = "支払締日を" & sSimeYmd_Disp & "から" & sKariSimeYmd_Disp & "へ変更しようとしています。" & vbCrLf &
                                    sQuestionMsg
                    End If
                End If
            End If
            'メッセージがある場合は問い合わせ
            If sQuestionMsg <> "" Then
                ' A blank line separates the close-state questions from the transfer notice that
                ' may follow.
                sQuestionMsg = sQuestionMsg & vbCrLf
            End If
            ' Data with TENSO_FL Sumi always adds a question, so confirmation is asked even when
            ' no close-state issue exists. The wording depends on gunyAKAKUROTENKI_KBN.
            If Me.m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                sQuestionMsg = sQuestionMsg & "転記済みのデータを更新しようとしています。" & vbCrLf
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari Then
                    sQuestionMsg = sQuestionMsg & "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbCrLf
                Else
                    sQuestionMsg = sQuestionMsg & "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbCrLf
                End If
                sQuestionMsg = sQuestionMsg & vbCrLf
            End If
            If sQuestionMsg <> "" Then
                ' Button2 (No) is the default, and any answer except Yes cancels through the
                ' Finally block.
                If MessageBox.Show(sQuestionMsg & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            '在庫速伝ラベル　印刷するか否か
            m_bLetSokudenNyukaLabel = chkSokuden_NyukaLabel.Checked

            'BG更新処理
            With m_BgKousin
                .Initialize()

                ' The update always uses DataUpdate; m_Mode does not change the task type here,
                ' unlike an insert.
                .TaskType = bgKousinType.DataUpdate        '更新処理の種類
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'BG更新のKICK情報初期化
            m_BgKick.Initialize()

            'BG更新スタート
            Me.bgwKousin.RunWorkerAsync()

            ' Once the worker has started, the Finally block no longer reports an error.
            pErrSetPrg = True

        Catch ex As Exception
            'キャッチした例外をログ出力
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' Early exits and exceptions report through m_BgKousin with the DataUpdate type and
            ' the collected focus data.
            If Not pErrSetPrg Then
                'BG更新処理
                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataUpdate        '更新処理の種類
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErrMsg
                    .FocusRow = nFocusRow
                    .FocusCol = nFocusCol
                    .FocusCtl = ctlFocus
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

    'データ変更(一括税額処理用)
    Private Sub SubDataUpdate_IkkatuZei()
        Dim sErrMsg As String = ""      'エラーメッセージ
        Dim sQuestionMsg As String = ""      '問い合わせメッセージ
        Dim ctlFocus As System.Windows.Forms.Control = Nothing
        Dim nFocusRow As Integer = -1
        Dim nFocusCol As Integer = -1
        Dim pErrSetPrg As Boolean = False    'エラー処理済みフラグ

        Try
            ' The label flag is never set again in this method, so a bulk tax update never
            ' requests the label print.
            m_bLetSokudenNyukaLabel = False

            'スプレッドの確定
            CellUpdateFromEditor(btnF5)
            '画面上全コントロール不活性
            Me.Enabled = False

            '一括税額更新
            'スプレッドからスプレッドコレクション(m_Sp_List_set)へ展開
            If ReadSpdToList_IkkatuZei(sErrMsg) Then
                Exit Sub
            End If

            '一括税額更新の場合、変更後の構造体にて予定に関する情報をクリア
            If UpdateSirNewStruct_IkkatuZei(sErrMsg) Then
                ' If building the new structure fails, the update stops before the settlement
                ' schedule fields are cleared.
                Exit Sub
            End If
            ' After the new structure is built, its settlement schedule fields are reset:
            ' automatic creation is set to None, the three amounts to 0, and the master record is
            ' initialized.
            With m_SirNew
                .AutoMake_KesaiYoteiData = CLS_D31_Sir.enmAutoMakeKesaiYotei.None
                .GokeiKin_for_KesaiYoteiData = 0
                .UtiKaikKin_for_KesaiYoteiData = 0
                .UtiMihaKin_for_KesaiYoteiData = 0
                .KaisyuMstRec.Initialize()
            End With

            '締切処理されていれば、仕入帳以降のマスタデータ更新処理は行わない
            If Trim(m_Sihsk.SHA_SIM_YMD) <> "" Then
                ' Only the stored close date is checked, and no branch sets sErrMsg. The close
                ' state can therefore add a question but never block a bulk tax update.
                Dim sCheckDate As String = Com06.Com06_99toDD(m_Sihsk.SHA_SIM_YMD)
                Dim sSimeYmd As String = Com06.Com06_99toDD(m_SirOld.SIME_YMD)
                Dim sSimeYmd_Disp As String = Com06.ToYMDFormat(sSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                Select Case sCheckDate
                    Case Is < sSimeYmd
                        '締日より前のデータ
                    Case sSimeYmd             '締日と同じデータ
                        If m_Sihsk.SHA_FL = 1 Then
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書発行済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                                End If
                            Else
                            End If
                        Else
                            If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                                If m_Sihsk.CHU_PRN_FL = 0 Then
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                Else
                                    sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済み、支払書未発行です。" & vbCrLf &
                                        "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                                End If
                            Else
                            End If
                        End If
                    Case Else
                        If gunySIHAKYOKA_KBN = genmKyokaKbn.Ari Then
                            If m_Sihsk.CHU_PRN_FL = 0 Then
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理を行って下さい。）" & vbCrLf
                            Else
                                sQuestionMsg = sQuestionMsg & sSimeYmd_Disp & "の支払締切済みです。" & vbCrLf &
                                    "（[はい]を押下した場合は、再度" & sSimeYmd_Disp & "の支払締切処理及び支払書発行を行って下さい。）" & vbCrLf
                            End If
                        Else
                        End If
                End Select

            End If
            'メッセージがある場合は問い合わせ
            If sQuestionMsg <> "" Then
                sQuestionMsg = sQuestionMsg & vbCrLf
            End If
            ' The transfer notice works the same way as for a normal update, so transferred data
            ' always leads to a confirmation.
            If Me.m_SirOld.TENSO_FL = genmTensoFl.Sumi Then
                sQuestionMsg = sQuestionMsg & "転記済みのデータを更新しようとしています。" & vbCrLf
                If gunyAKAKUROTENKI_KBN = genmAkakuroTenkiKbn.Ari Then
                    sQuestionMsg = sQuestionMsg & "（[はい]を選択した場合は修正前赤伝と修正後黒伝を発行します。）" & vbCrLf
                Else
                    sQuestionMsg = sQuestionMsg & "（[はい]を選択した場合は会計データの修正もして下さい。）" & vbCrLf
                End If
                sQuestionMsg = sQuestionMsg & vbCrLf
            End If
            If sQuestionMsg <> "" Then
                ' Button2 (No) is the default, and declining exits through the Finally block with
                ' an empty message.
                If MessageBox.Show(sQuestionMsg & "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            '一括税額更新では在庫速伝ラベルの印刷は行わない

            'BG更新処理
            With m_BgKousin
                .Initialize()

                ' A separate task type tells the background update that this is the bulk tax path.
                .TaskType = bgKousinType.DataUpdate_IkkatuZei        '更新処理の種類
                .MntYmd = gcnnMain.GetSvrTime(False)
            End With

            'BG更新のKICK情報初期化
            m_BgKick.Initialize()

            'BG更新スタート
            Me.bgwKousin.RunWorkerAsync()

            ' After this flag is set, the Finally block skips the error report.
            pErrSetPrg = True

        Catch ex As Exception
            'キャッチした例外をログ出力
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                st.GetMethod().ReflectedType.ToString() & vbCrLf &
                st.GetMethod().Name
        Finally
            ' Every failure or cancel before the worker starts is reported with the
            ' DataUpdate_IkkatuZei type, so the result matches the task that was attempted.
            If Not pErrSetPrg Then
                'BG更新処理
                With m_BgKousin
                    .Initialize()

                    .TaskType = bgKousinType.DataUpdate_IkkatuZei        '更新処理の種類
                    .Result = bgKousinResult.Err
                    .ErrMsg = sErrMsg
                    .FocusRow = nFocusRow
                    .FocusCol = nFocusCol
                    .FocusCtl = ctlFocus
                End With
                SubAfterKousinBtn()
            End If
        End Try
    End Sub

End Class
