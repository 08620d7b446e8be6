' Loads a saved stock-movement voucher into the form for editing or deletion, and supplies the
' stock and price helpers that the detail grid relies on. ErrCheck_Edit_1 reads the header into
' m_NskOld, clones it into m_NskNew, and sets the receiving and shipping warehouse holders from
' the voucher type code. It then fills the screen, resets the base dates through ResetKjnDate and
' refreshes detail prices through SetGenTnkToBdList. Last, it clears m_GamenKyoka flags when the
' voucher date or number falls outside the allowed ranges. CalcGenZaiko combines several FK11
' stock lookups with the item's quantities in the grid, summed by GetMeisaiSur, into actual and
' available stock.
Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------------------------------------------------------------------------------------
    '1.共通部分
    '1.1.定数宣言
    '【システム固有】

    '1.2.構造体宣言
    'スプレッド設定情報

    'セキュリティ権限（画面起動時以降、変更なし）

    '権限による機能制限


    '1.3.変数宣言

    '---------------------------------------------------------------------------------------------------------------------------------------------------------------
    '3.個別関数宣言(SUB,FUNCTION)

    '2-1.コントロール
    Private Function ErrCheck_Edit_1(ByRef PO_FocusCtl As Control, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_IsQuickEdit As Boolean = False) As Integer
        ' RtnVal stays -255 unless every step finishes. Each Exit Try therefore returns -255, with
        ' PO_FocusCtl and PO_ErrMsg saying where and why it stopped.
        Dim RtnVal As Integer = -255
        Dim Ret As Integer

        Try
            ' Both outputs are cleared first so a successful call leaves no stale control or
            ' message. In quick edit the voucher number is not typed, so the blank check is
            ' skipped; the header is always fetched by m_Target.DATA_NO, not by the text box.
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            '伝票No入力欄.テキスト
            If PI_IsQuickEdit = False AndAlso txtDenNo.Text = "" Then
                PO_FocusCtl = txtDenNo
                PO_ErrMsg = "伝票Noを入力して下さい。"
                Exit Try
            End If

            '入出庫伝票ヘッダの取得
            Ret = _nskData.GetOneDenpyo(m_Target.DATA_NO _
                                                    , m_NskOld _
                                                    , PO_ErrMsg _
                                                    , False _
                                                    )
            ' Any nonzero result aborts with focus on the voucher number. Only code 15 gets its
            ' own message here; other codes keep whatever message GetOneDenpyo wrote.
            If Ret <> 0 Then
                PO_FocusCtl = txtDenNo
                '削除済みを判定するため、個別にエラーメッセージ設定
                If Ret = 15 Then
                    ' The quick-edit text names the header's data number because the user never
                    ' typed a voucher number in that path.
                    If PI_IsQuickEdit Then
                        PO_ErrMsg = "指定された入出庫伝票は既に削除されています。" & vbNewLine & _
                                            "（入出庫データヘッダ　データNo[" & m_Target.DATA_NO & "]）"
                    Else
                        PO_ErrMsg = "入力された伝票Noは存在しません。"
                    End If
                End If
                Exit Try
            End If

            '入力項目設定
            If PI_IsQuickEdit Then
                '伝票Noテキストボックス設定
                Me.txtDenNo.Text = CStr(m_NskOld.DEN_NO)

                'ModifiedをFalseにしないと、
                'クリアされず変更ありと判定されデータ破棄DLGが出てしまう。
                '（要：EditControlカスタマイズ）
                CType(Me.txtDenNo, GrapeCity.Win.Editors.EditBase).Modified = False

            End If
            '値コピー（変更されたとき、このオブジェクトの値を書き換えるため）
            m_NskNew = m_NskOld.Clone()

            '伝区に応じて倉庫情報を設定
            '(711, 712,713, 710, 714)
            Dim DenpyoKbn As String
            ' Each case sets both warehouse holders, clearing the unused one with Initialize. This
            ' keeps a warehouse from an earlier voucher from lingering. Type 710 fills both
            ' holders, and 714 clears both.
            DenpyoKbn = m_NskNew.DENKU_CD
            Select Case DenpyoKbn
                Case "711"　'入荷　倉庫＝入庫倉庫
                    m_NyuSouko.SOUKO_CD = m_NskNew.NYUSOUKO_CD
                    m_NyuSouko.SOUKO_RM = m_NskNew.NYUSOUKO_RM
                    m_NyuSouko.JIGYOU_CD = m_NskNew.NYUSOUKO_JIGYOU_CD
                    m_SyuSouko.Initialize()
                Case "712", "713" '出荷、繰り越し　倉庫＝出庫倉庫
                    m_NyuSouko.Initialize()
                    m_SyuSouko.SOUKO_CD = m_NskNew.SYUSOUKO_CD
                    m_SyuSouko.SOUKO_RM = m_NskNew.SYUSOUKO_RM
                    m_SyuSouko.JIGYOU_CD = m_NskNew.SYUSOUKO_JIGYOU_CD
                Case "710"  '入出庫
                    m_NyuSouko.SOUKO_CD = m_NskNew.NYUSOUKO_CD
                    m_NyuSouko.SOUKO_RM = m_NskNew.NYUSOUKO_RM
                    m_NyuSouko.JIGYOU_CD = m_NskNew.NYUSOUKO_JIGYOU_CD
                    m_SyuSouko.SOUKO_CD = m_NskNew.SYUSOUKO_CD
                    m_SyuSouko.SOUKO_RM = m_NskNew.SYUSOUKO_RM
                    m_SyuSouko.JIGYOU_CD = m_NskNew.SYUSOUKO_JIGYOU_CD
                Case "714"   '廃棄  倉庫入力なし
                    m_NyuSouko.Initialize()
                    m_SyuSouko.Initialize()
                Case Else
                    ' An unknown type code aborts before any screen field is written. m_NskNew is
                    ' already cloned by this point.
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & _
                                "入出庫データヘッダの伝区が不正です。" & vbNewLine & _
                                "(入出庫データヘッダ　データNo[" & Me.m_NskNew.DATA_NO & "]　伝区コード[" & Me.m_NskNew.DENKU_CD & "])"
                    Exit Try
            End Select

            '画面に転記
            With m_NskNew
                ' The combo index comes from the type code, so later logic that reads
                ' cboSyoriKbn.SelectedIndex, such as CalcGenZaiko, follows the loaded voucher.
                Me.cboSyoriKbn.SelectedIndex = CInt(GetSyoriKbnIdx(.DENKU_CD))

                ' The warehouse controls are shown or hidden before their values are written, so
                ' the layout matches the voucher type.
                Call ChangeSoukoVisible(.DENKU_CD)

                '入庫倉庫コード
                txtNyuSoukoCd.Text = .NYUSOUKO_CD
                ' Clearing Modified stops the loaded warehouse codes from counting as user edits,
                ' for the same reason as the voucher number above.
                CType(txtNyuSoukoCd, GrapeCity.Win.Editors.EditBase).Modified = False
                '入庫倉庫略称
                lblNyuSoukoRm.Text = .NYUSOUKO_RM
                '出庫倉庫コード
                txtSyuSoukoCd.Text = .SYUSOUKO_CD
                CType(txtSyuSoukoCd, GrapeCity.Win.Editors.EditBase).Modified = False
                '出庫倉庫略称
                lblSyuSoukoRm.Text = .SYUSOUKO_RM

            End With

            'ｸﾘｱして検索日付設定
            Call ResetKjnDate(m_NskNew.DEN_YMD, False)

            '原単価設定
            Ret = Me.SetGenTnkToBdList(PO_ErrMsg)
            ' SetGenTnkToBdList copies the item-master prices onto every detail row of m_NskNew.
            ' If it fails, its message is kept and focus returns to the voucher number.
            If Ret <> 0 Then
                PO_FocusCtl = txtDenNo
                Exit Try
            End If

            '---------------------------------------
            ' 画面表示時ログ出力
            '---------------------------------------
            FK01_WriteOpeLog("表示", _
                "入出庫No: " & txtDenNo.Text & _
                ", 処理区分: " & cboSyoriKbn.Text & _
                ", 伝票日付: " & m_NskNew.DEN_YMD)

            '---------------------------------------
            ' 修正・削除の可否チェック
            '---------------------------------------

            ' 修正モードの場合
            Select Case m_Mode
                ' Edit modes clear every editing flag when a check fails, but only when
                ' m_Kengen.Edit is set; without edit rights no range check runs here. All other
                ' modes fall to Case Else and clear only the database-update flag.
                Case MyMode.Edit_1, MyMode.Edit_2
                    ' The date limits are compared as strings, so the ordering holds only when the
                    ' limit and DEN_YMD use the same fixed-width digit layout. A blank limit means
                    ' no bound on that side.
                    If m_Kengen.Edit Then
                        ' 選択されたデータが、入力範囲外
                        If Trim(gunyINP_MIN_YMD) <> "" Then
                            ' 入力範囲外
                            If gunyINP_MIN_YMD > m_NskNew.DEN_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False

                                ' In quick edit the form is shown before the warning so the
                                ' message box has a visible owner screen behind it.
                                If PI_IsQuickEdit Then
                                    '該当時画面がまだ表示されていない。
                                    Me.Show()
                                End If

                                MessageBox.Show( _
                                    "指定されたデータは、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。", _
                                     C_GAMEN_NAME, _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Warning)
                            End If
                        End If

                        ' This upper-date check is independent of the lower one, so a voucher can
                        ' trigger both warnings in turn.
                        If Trim(gunyINP_MAX_YMD) <> "" Then
                            ' 伝票日付が入力範囲外の場合は、修正禁止
                            If m_NskNew.DEN_YMD > gunyINP_MAX_YMD Then
                                m_GamenKyoka.EditValue = False
                                m_GamenKyoka.RowAdd = False
                                m_GamenKyoka.RowDel = False
                                m_GamenKyoka.RowMov = False
                                m_GamenKyoka.DbKousin = False

                                If PI_IsQuickEdit Then
                                    '該当時画面がまだ表示されていない。
                                    Me.Show()
                                End If

                                MessageBox.Show( _
                                    "指定されたデータは、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。", _
                                     C_GAMEN_NAME, _
                                     MessageBoxButtons.OK, _
                                     MessageBoxIcon.Warning)
                            End If
                        End If

                        '採番管理マスタ範囲チェック
                        Dim RangeErr As Boolean = False
                        ' A MAX_NO of zero means no upper bound. Example: MIN_NO 1000 and MAX_NO
                        ' 1999 flag DATA_NO 2500 and 900. With MAX_NO 0, only numbers below 1000
                        ' are flagged.
                        If m_Saiban.MAX_NO <> 0 Then
                            If m_Saiban.MIN_NO > m_NskNew.DATA_NO OrElse m_NskNew.DATA_NO > m_Saiban.MAX_NO Then
                                RangeErr = True
                            End If
                        Else
                            If m_Saiban.MIN_NO > m_NskNew.DATA_NO Then
                                RangeErr = True
                            End If
                        End If
                        ' The numbering check runs even after a date warning, so the user may see
                        ' up to three warnings. Each one clears the same flags again.
                        If RangeErr Then
                            m_GamenKyoka.EditValue = False
                            m_GamenKyoka.RowAdd = False
                            m_GamenKyoka.RowDel = False
                            m_GamenKyoka.RowMov = False
                            m_GamenKyoka.DbKousin = False

                            If PI_IsQuickEdit Then
                                '該当時画面がまだ表示されていない。
                                Me.Show()
                            End If

                            MessageBox.Show( _
                                "指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" & vbNewLine & vbNewLine & _
                                "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbNewLine & _
                                "　拠点間で採番範囲が重複しないように設定されています。）", _
                                C_GAMEN_NAME, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                        End If
                    End If
                ' In non-edit modes the form's grid flags stay as they are; a failed check blocks
                ' only the database write.
                Case Else
                    If Trim(gunyINP_MIN_YMD) <> "" Then
                        ' 伝票日付が入力範囲外の場合は、削除禁止
                        If gunyINP_MIN_YMD > m_NskNew.DEN_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show( _
                                "指定されたデータは、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。", _
                                 C_GAMEN_NAME, _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Warning)
                        End If
                    End If
                    If Trim(gunyINP_MAX_YMD) <> "" Then
                        ' 伝票日付が入力範囲外の場合は、削除禁止
                        If m_NskNew.DEN_YMD > gunyINP_MAX_YMD Then
                            m_GamenKyoka.DbKousin = False
                            MessageBox.Show( _
                                "指定されたデータは、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。", _
                                 C_GAMEN_NAME, _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Warning)
                        End If
                    End If

                    '採番管理マスタ範囲チェック
                    Dim RangeErr As Boolean = False
                    If m_Saiban.MAX_NO <> 0 Then
                        If m_Saiban.MIN_NO > m_NskNew.DATA_NO OrElse m_NskNew.DATA_NO > m_Saiban.MAX_NO Then
                            RangeErr = True
                        End If
                    Else
                        If m_Saiban.MIN_NO > m_NskNew.DATA_NO Then
                            RangeErr = True
                        End If
                    End If
                    If RangeErr Then
                        m_GamenKyoka.DbKousin = False
                        MessageBox.Show( _
                            "指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" & vbNewLine & vbNewLine & _
                            "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" & vbNewLine & _
                            "　拠点間で採番範囲が重複しないように設定されています。）", _
                            C_GAMEN_NAME, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
                    End If

                    ' Deletion is also blocked when a receiving-type (711) detail row has any
                    ' nonzero lot usage count.
                    Dim idx As Integer
                    For idx = 0 To (m_NskNew.Bd.Count - 1)
                        If (m_NskNew.Bd(idx).DENKU_CD = "711") Then
                            ' The five lot counters are summed, so any single nonzero count blocks
                            ' deletion. Mixed signs that sum to zero do not block it.
                            If (m_NskNew.Bd(idx).LotUriCnt _
                                + m_NskNew.Bd(idx).LotNskCnt _
                                + m_NskNew.Bd(idx).LotCutCnt _
                                + m_NskNew.Bd(idx).LotPrdCnt _
                                + m_NskNew.Bd(idx).LotMacCnt) <> 0 Then
                                m_GamenKyoka.DbKousin = False
                                MessageBox.Show( _
                                    "出庫済みのロット商品の明細が含まれているため、この伝票を削除することはできません。", _
                                    C_GAMEN_NAME, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                                ' The loop stops at the first offending row, so only one warning
                                ' appears however many rows qualify.
                                Exit For
                            End If
                        End If
                    Next
            End Select

            ' Permission warnings do not change the return value. The caller sees 0 and learns of
            ' restrictions only through m_GamenKyoka.
            RtnVal = 0
        Catch ex As Exception
            ' Frame 0 of a stack trace built inside the handler is this method, so the message
            ' ends with this class and method name.
            Dim sTrace As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.Name
        End Try


        Return RtnVal
    End Function

    '2-5.スプレットイベントオペレーション
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, _
                            ByVal PI_Value As Object, _
                            Optional ByVal PI_Format As String = "")
        ' A Nothing label is ignored. Negative numbers turn the label red; other values turn it
        ' black. A non-numeric value leaves the text blank.
        If Not PI_Label Is Nothing Then
            With PI_Label
                If IsNumeric(PI_Value) Then
                    If CDec(PI_Value) < 0 Then
                        .ForeColor = Color.Red
                    Else
                        .ForeColor = Color.Black
                    End If
                Else
                    .ForeColor = Color.Black
                End If

                '初期化
                .Text = ""

                If IsNumeric(PI_Value) Then
                    ' The four quantity-sum labels use the caller's format string; every other
                    ' label uses "#,##0". For example, -1234 shows as "-1,234" in red.
                    Select Case PI_Label.Name
                        Case Me.lblSurSum2.Name, Me.lblJurSum2.Name
                            .Text = Format(CDec(PI_Value), PI_Format)
                        Case Me.lblSurSum.Name, Me.lblJurSum.Name
                            .Text = Format(CDec(PI_Value), PI_Format)
                        Case Else
                            .Text = Format(CDec(PI_Value), "#,##0")
                    End Select
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Both base dates come from the voucher date, or from the start-up system date when the
    ''' trimmed voucher date is blank. Totals are recomputed only when either date differs from the
    ''' value remembered in m_PreVal.
    ''' </summary>
    Private Sub ResetKjnDate(ByVal PI_DenYmd As String, _
                                    Optional ByVal PI_ResetGentnk_AllLine As Boolean = True)
        ' Errors are not returned. They are shown in a message box from the Finally block, so
        ' callers carry on without a failure signal.
        Dim ErrMsg As String = ""

        '要設定
        Dim IsUpd As Boolean = False

        Try
            'パラメータ整形
            PI_DenYmd = PI_DenYmd.Trim

            With m_KjnDate
                '# 原単価検索日付の設定 "
                If PI_DenYmd <> "" Then
                    .GenkaKjnYmd = PI_DenYmd  '伝票日付
                Else
                    .GenkaKjnYmd = .StartUpSysYmd    '起動時日付
                End If

                '# 在庫検索日付の設定 "
                If PI_DenYmd <> "" Then
                    .ZaikoKjnYmd = PI_DenYmd  '伝票日付
                Else
                    .ZaikoKjnYmd = .StartUpSysYmd    '起動時日付
                End If

                '以降、重すぎるので「変更されたときだけ」の制御とする
                '変更前の値と異なる場合
                If m_PreVal.GenkaKjnYmd <> m_KjnDate.GenkaKjnYmd Then
                    '変更前の値を更新
                    m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd
                    ' m_PreVal is updated before the refresh, so calling again with the same date
                    ' does not repeat the costly recalculation.
                    IsUpd = True
                End If

                '変更前の値と異なる場合
                If m_PreVal.ZaikoKjnYmd <> m_KjnDate.ZaikoKjnYmd Then
                    '変更前の値を更新
                    m_PreVal.ZaikoKjnYmd = m_KjnDate.ZaikoKjnYmd
                    IsUpd = True
                End If
            End With

            ' RefreshTotal gets -1 here, the same value every time this method runs.
            If IsUpd Then Call RefreshTotal(-1)

        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace()
            ErrMsg = ex.Message & vbNewLine & vbNewLine & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & sTrace.GetFrame(0).GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, _
                               C_GAMEN_NAME, _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '伝票明細すべてに品目マスタの原単価・在庫単価をコピー
    '　入庫、出庫の単価及び集計は、マイナス反映します。
    Private Function SetGenTnkToBdList(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success, or -255 with PO_ErrMsg set when an exception stops the loop
        ' part-way. Rows already processed keep their new prices.
        Dim RtnVal As Integer = -255
        Dim typBd As CLS_D41_Nsk.gtypNskBd = Nothing

        Try
            PO_ErrMsg = ""

            Dim i As Integer
            For i = 0 To m_NskNew.Bd.Count - 1
                ' Each row is read into a local, changed, then stored back into the list, so the
                ' changes reach m_NskNew.
                typBd = m_NskNew.Bd(i)
                ' The standard cost prices come from the item-master tax-excluded values, and the
                ' stock prices from the item-master stock prices, for both quantity columns.
                typBd.SurGenTnk_Standard = typBd.Hin_SUR_HGEN_TNK_NUKI
                typBd.JurGenTnk_Standard = typBd.Hin_JUR_HGEN_TNK_NUKI

                typBd.SurZaikoTnk = typBd.Hin_SUR_ZAI_TNK
                typBd.JurZaikoTnk = typBd.Hin_JUR_ZAI_TNK

                m_NskNew.Bd(i) = typBd
            Next

            RtnVal = 0
        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.Name
        End Try
        Return RtnVal
    End Function

    '伝票Noコピー追加用、伝票明細クリア
    Private Function ClearBdList_ForCopyAdd(ByRef PO_ErrMsg As String) As Integer
        ' Prepares a loaded voucher's rows to be saved as a new voucher. Row sequence, lot data,
        ' audit stamps and lot usage counters are reset, and prices are refreshed from the item
        ' master as in SetGenTnkToBdList.
        Dim RtnVal As Integer = -255
        Dim typBd As CLS_D41_Nsk.gtypNskBd = Nothing

        Try
            PO_ErrMsg = ""

            Dim i As Integer
            For i = 0 To m_NskNew.Bd.Count - 1
                typBd = m_NskNew.Bd(i)
                typBd.MEI_SEQ = 0
                typBd.LOT_NO = ""
                typBd.LOT_RENBAN = 0
                typBd.TRK_YMD = ""
                typBd.MNT_YMD = ""
                typBd.CHG_YMD = ""
                typBd.INPMAN = ""
                ' Zeroing the lot usage counters means a copied row never inherits the deletion
                ' block that ErrCheck_Edit_1 applies to used lots.
                typBd.LotUriCnt = 0
                typBd.LotNskCnt = 0
                typBd.LotCutCnt = 0
                typBd.LotPrdCnt = 0
                typBd.LotMacCnt = 0
                ' CNTER is set to -1, not 0, for every copied row.
                typBd.CNTER = -1
                typBd.SurGenTnk_Standard = typBd.Hin_SUR_HGEN_TNK_NUKI
                typBd.JurGenTnk_Standard = typBd.Hin_JUR_HGEN_TNK_NUKI

                typBd.SurZaikoTnk = typBd.Hin_SUR_ZAI_TNK
                typBd.JurZaikoTnk = typBd.Hin_JUR_ZAI_TNK

                ' The row is written back so the cleared values replace the original entry in
                ' m_NskNew.
                m_NskNew.Bd(i) = typBd
            Next

            RtnVal = 0
        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.Name
        End Try
        Return RtnVal
    End Function

    '現在庫計算（結果を明細に設定するのは、外でやる）
    '　入庫、出庫の単価及び集計は、マイナス反映します。
    Private Function CalcGenZaiko(ByVal PI_SoukoCd As String, _
                                  ByVal PI_HinCd As String, _
                                  ByVal PI_Sunpou1 As Decimal, _
                                  ByVal PI_Sunpou2 As Decimal, _
                                  ByVal PI_Sunpou3 As Decimal, _
                                  ByVal PI_Sunpou4 As Decimal, _
                                  ByVal PI_KjnYmd As String, _
                                  ByRef PO_GenZaiko As typGenZaiko, _
                                  ByRef PO_ErrMsg As String, _
                                  Optional ByVal PI_CalcKbn As Integer = 1) As Integer
        ' Returns 0 on success, -150 when the warehouse or item code is blank, and -255 when any
        ' lookup fails or throws. PO_GenZaiko is cleared first, so a failed call leaves a zeroed
        ' result.
        Dim RtnVal As Integer = -255
        Dim typZaikoM As FK11.gtypFK11ZaikoM = Nothing
        Dim RuikeiSum As FK11.gtypFK11RuikeiSum = Nothing
        Dim RuikeiSum_Moto As FK11.gtypFK11RuikeiSum = Nothing

        Dim HtuZanSur As Decimal = 0
        Dim HtuZanJur As Decimal = 0
        Dim JyuZanSur As Decimal = 0
        Dim JyuZanJur As Decimal = 0
        Dim DataNo As Integer = 0
        Dim MeiSur As Decimal = 0
        Dim MeiJur As Decimal = 0

        Try
            PO_ErrMsg = ""

            '結果を初期化
            PO_GenZaiko.Initialize()

            'ﾊﾟﾗﾒ-ﾀ整形
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)
            ' The blank check comes after trimming, so codes made only of spaces are also refused
            ' before any lookup.
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                RtnVal = -150
                Exit Try
            End If

            '在庫マスタ読込
            If FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, typZaikoM, PO_ErrMsg) < 0 Then
                Exit Try
            End If
            ' Minimum and maximum stock come straight from the stock master. The remaining fields
            ' are built from the ledger sums below.
            With PO_GenZaiko
                .SaiteiZai_Sur = typZaikoM.SAITEI_ZAI_SUR
                .SaidaiZai_Sur = typZaikoM.SAIDAI_ZAI_SUR
                .SaiteiZai_Jur = typZaikoM.SAITEI_ZAI_JUR
                .SaidaiZai_Jur = typZaikoM.SAIDAI_ZAI_JUR
            End With

            ' New vouchers pass 0 as the data number to the ledger lookups; edit and delete modes
            ' pass the loaded header's DATA_NO.
            Select Case m_Mode
                Case MyMode.Add_1, MyMode.Add_2
                    DataNo = 0
                Case Else
                    DataNo = m_NskOld.DATA_NO
            End Select

            '相当在庫
            If FK11.GetRuikeiSum(PI_SoukoCd, _
                                          PI_HinCd, _
                                          PI_Sunpou1, _
                                          PI_Sunpou2, _
                                          PI_Sunpou3, _
                                          PI_Sunpou4, _
                                          gunyZAIKO_KAISI_YMD, _
                                          PI_KjnYmd, _
                                          RuikeiSum, _
                                          PO_ErrMsg, _
                                          "7", _
                                          DataNo, _
                                          True, _
                                          True, _
                                          "", _
                                          0) < 0 Then
                ' Each FK11 call reports failure with a negative result and its own message in
                ' PO_ErrMsg. The first failure ends the calculation.
                Exit Try
            End If

            '元データ（更新されない）

            If FK11.GetRuikeiSum_Moto(PI_SoukoCd, _
                                          PI_HinCd, _
                                          PI_Sunpou1, _
                                          PI_Sunpou2, _
                                          PI_Sunpou3, _
                                          PI_Sunpou4, _
                                          gunyZAIKO_KAISI_YMD, _
                                          PI_KjnYmd, _
                                          RuikeiSum_Moto, _
                                          PO_ErrMsg, _
                                          "5", _
                                          DataNo) < 0 Then
                Exit Try
            End If

            '相当在庫前残高
            If FK11.GetHtuZanSur(PI_SoukoCd, _
                                          PI_HinCd, _
                                          PI_Sunpou1, _
                                          PI_Sunpou2, _
                                          PI_Sunpou3, _
                                          PI_Sunpou4, _
                                          PI_KjnYmd, _
                                          PI_KjnYmd, _
                                          HtuZanSur, _
                                          HtuZanJur, _
                                          Nothing, _
                                          PO_ErrMsg, _
                                          0, _
                                          0) < 0 Then
                Exit Try
            End If

            '受入
            If FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, JyuZanSur, JyuZanJur, Nothing, PO_ErrMsg, 0, 0) < 0 Then
                ' JyuZanSur and JyuZanJur are later subtracted from the available stock figure.
                Exit Try
            End If

            '明細計（表示分のみ）
            If GetMeisaiSur(PI_HinCd, MeiSur, MeiJur, PO_ErrMsg) < 0 Then
                ' The grid sum covers only rows for this item that are not marked for deletion, as
                ' counted by GetMeisaiSur.
                Exit Try
            End If

            '相当在庫は上で計算
            Select Case Me.cboSyoriKbn.SelectedIndex
                ' Index 3 subtracts the grid quantities when PI_CalcKbn is 1 and adds them
                ' otherwise. Index 1 always adds them, and every other index subtracts them.
                ' Example: ledger 100 and grid 30 give 130 at index 1 and 70 at index 0.
                Case 3     '繰り越し
                    If PI_CalcKbn = 1 Then
                        '元から明細計を引く
                        RuikeiSum.SUR -= MeiSur
                        RuikeiSum.JUR -= MeiJur
                        RuikeiSum_Moto.SUR -= MeiSur
                        RuikeiSum_Moto.JUR -= MeiJur
                    Else
                        RuikeiSum.SUR += MeiSur
                        RuikeiSum.JUR += MeiJur
                        RuikeiSum_Moto.SUR += MeiSur
                        RuikeiSum_Moto.JUR += MeiJur
                    End If

                Case 1   '入出庫
                    '先に明細を足す
                    RuikeiSum.SUR += MeiSur
                    RuikeiSum.JUR += MeiJur
                    RuikeiSum_Moto.SUR += MeiSur
                    RuikeiSum_Moto.JUR += MeiJur
                Case Else
                    RuikeiSum.SUR -= MeiSur
                    RuikeiSum.JUR -= MeiJur
                    RuikeiSum_Moto.SUR -= MeiSur
                    RuikeiSum_Moto.JUR -= MeiJur
            End Select
            ' Actual stock is the adjusted ledger sum. Available stock starts from the adjusted
            ' sum of the second ledger lookup instead.
            PO_GenZaiko.JituSur = RuikeiSum.SUR
            PO_GenZaiko.JituJur = RuikeiSum.JUR
            '　有効在庫
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                ' When the setting is Yes, HtuZan is added before JyuZan is subtracted. Example:
                ' 130 + 20 - 50 gives 100; with the setting off the result is 130 - 50 = 80.
                PO_GenZaiko.YukoSur = RuikeiSum_Moto.SUR + HtuZanSur - JyuZanSur
                PO_GenZaiko.YukoJur = RuikeiSum_Moto.JUR + HtuZanJur - JyuZanJur
            Else
                PO_GenZaiko.YukoSur = RuikeiSum_Moto.SUR - JyuZanSur
                PO_GenZaiko.YukoJur = RuikeiSum_Moto.JUR - JyuZanJur
            End If

            RtnVal = 0
        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & ControlChars.CrLf & sTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnVal
    End Function

    ''' <summary>
    ''' Sums the quantity columns of grid records whose item code equals the trimmed PI_HinCd and
    ''' whose delete box is unchecked. Returns 0, or -255 with a message.
    ''' </summary>
    Private Function GetMeisaiSur(ByVal PI_HinCd As String, _
                                   ByRef PO_Sur As Decimal, _
                                   ByRef PO_Jur As Decimal, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255
        Dim i As Integer
        Dim j As Integer
        Dim sHin As String
        Dim bDel As Boolean
        Dim MeiSur As Decimal = 0
        Dim MeiJur As Decimal = 0


        Try
            PO_ErrMsg = ""
            PO_Sur = 0
            PO_Jur = 0

            '部品コード
            PI_HinCd = Trim(PI_HinCd)

            ' Each record spans DanSuu rows. When rows may be added, the last record block is left
            ' out of the sum.
            j = Me.spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then
                j = j - m_SpdInfo.DanSuu
            End If

            With m_SpdInfo
                ' Example: 10 rows, DanSuu 2 and RowAdd on give j = 7, so i takes 0, 2, 4 and 6,
                ' four records, and rows 8 and 9 are skipped. With RowAdd off, i runs to 8 and
                ' covers five records.
                For i = 0 To j - .DanSuu + 1 Step .DanSuu

                    '削除
                    bDel = SpdComm.GetCellValue_Boolean(Me.spd1_Main, i + .Fld(FieldId.DelChk).Dan, .Fld(FieldId.DelChk).Retu)
                    '部品コード
                    sHin = SpdComm.GetCellValue_String(Me.spd1_Main, i + .Fld(FieldId.HIN_CD).Dan, .Fld(FieldId.HIN_CD).Retu)

                    ' Only PI_HinCd is trimmed here; the cell value is compared exactly as
                    ' GetCellValue_String returns it.
                    If Not bDel AndAlso sHin = PI_HinCd Then

                        MeiSur += SpdComm.GetCellValue_Decimal(Me.spd1_Main, i + .Fld(FieldId.SUR).Dan, .Fld(FieldId.SUR).Retu)
                        MeiJur += SpdComm.GetCellValue_Decimal(Me.spd1_Main, i + .Fld(FieldId.JUR).Dan, .Fld(FieldId.JUR).Retu)

                    End If
                Next
            End With
            ' The totals are published only after the loop ends. An exception part-way leaves both
            ' outputs at zero instead of a partial sum.
            PO_Sur = MeiSur
            PO_Jur = MeiJur

            RtnVal = 0
        Catch ex As Exception
            Dim sTrace As New System.Diagnostics.StackTrace()
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & sTrace.GetFrame(0).GetMethod.Name
        End Try

        Return RtnVal
    End Function

End Class
