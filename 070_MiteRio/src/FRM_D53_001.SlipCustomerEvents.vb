' Handles the key, validation and click events for the 検収No, 得意先 and 現場 boxes of the slip form and
' for the display button. Key handlers either open a lookup dialog (FK03Ken.ShowSansyo,
' FK02_Search_Toksk, FK02_Search_Genba) or call the matching Validating handler directly, and then
' move focus. Validating handlers reload only while the box's Modified flag is set, fill the
' dependent boxes, and clear Modified so that a second pass does nothing. m_Target collects the
' keys of the current selection, m_Mode decides which branches run, and the shared g_Toksk,
' g_GenbaRec and gusrFK02_* records carry lookup results between calls. btnHyoji copies the box
' texts into m_Target and passes control to SubModeAdd_2 or SubModeEdit_2 according to m_Mode.
Option Strict Off
Option Explicit On
Imports FK03Ken.FK03Ken
Imports GrapeCity.Win.Editors
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------
    '   定数定義
    '---------------------------------------------------------------------

    '---------------------------------------------------------------------
    '   変数定義
    '---------------------------------------------------------------------
    '画面モード

    '伝票検索ボックス(検収No用)自動起動フラグ


    '読込時の内容

    '検収データ制御クラス

    '初期状況：営業所・管理拠点

    '---------------------------------------------------------------------
    '   イベント処理
    '---------------------------------------------------------------------
    Private Sub txtKensyuNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtKensyuNo.KeyDown
        ' Receives the rows picked in the search dialog; only element 0 is read, and only after a
        ' RtnOK result.
        Dim aryKensyu As List(Of gtypFK03Ken) = New List(Of gtypFK03Ken) '伝票検索画面連動用
        Dim lngRtn As Integer = RtnOK
        Select Case e.KeyCode
            Case Keys.Enter
                ' In Edit_1/Delete_1, Enter first validates the typed number so the dependent
                ' boxes load before focus moves. If the box is then empty, because nothing was
                ' typed or validation cleared an unknown number, the search dialog opens
                ' automatically.
                If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                    e.Handled = True
                    ' Nothing can be passed as the event args because the validating handler never
                    ' reads e; its Modified check means an unchanged number is not reloaded.
                    txtKensyuNo_Validating(sender, Nothing)

                    If Trim(txtKensyuNo.Text) = "" Then
                        '検索画面を起動する'自動起動
                        lngRtn = FK03Ken.ShowSansyo(Me, aryKensyu, False, False, FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse, False, False)
                        Call FK01_FncToTopGamen(Me.Handle, "")

                        If lngRtn = RtnOK Then
                            Dim selKensyu As FK03Ken.gtypFK03Ken
                            selKensyu = aryKensyu(0)

                            ' The number is marked Modified so the Validating that runs when focus
                            ' leaves reloads the header through GetDenpyoLst. The other boxes are
                            ' marked unmodified so their own Validating handlers do not run
                            ' lookups; txtTokskCd_Validating, for one, would blank the 現場 boxes.
                            Me.txtKensyuNo.Text = selKensyu.KENSYU_NO
                            Me.txtKensyuNo.Modified = True
                            Me.txtHenkYmd.Text = selKensyu.HENK_YMD
                            Me.txtHenkYmd.Modified = False
                            Me.txtTokskCd.Text = selKensyu.TOKSK_CD
                            Me.txtTokskCd.Modified = False
                            Me.txtTokskNm1.Text = selKensyu.TOKSK_NM1
                            Me.txtTokskNm1.Modified = False
                            Me.txtTokskNm2.Text = selKensyu.TOKSK_NM2
                            Me.txtTokskNm2.Modified = False
                            Me.txtGenbaCd.Text = selKensyu.GENBA_CD
                            Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = selKensyu.GENBA_NM1
                            Me.txtGenbaNm1.Modified = False
                            Me.txtGenbaNm2.Text = selKensyu.GENBA_NM2
                            Me.txtGenbaNm2.Modified = False

                            selKensyu = Nothing

                            ' m_Target keeps the keys of the chosen row for later processing; this
                            ' path leaves HENK_YMD_DEF untouched, unlike the F4/Space path.
                            With m_Target
                                .KENSYU_DATA_NO = aryKensyu(0).KENSYU_DATA_NO
                                .TOKSK_CD = aryKensyu(0).TOKSK_CD
                                .GENBA_CD = aryKensyu(0).GENBA_CD
                                .HENK_YMD = aryKensyu(0).HENK_YMD
                            End With
                            ' Records whether the dialog returned a selection; a cancel sets it
                            ' False.
                            m_bAutoDenpyoBox = True
                        Else
                            m_bAutoDenpyoBox = False
                        End If
                    End If

                    ' Focus advances only when a number is present, so after a cancelled dialog on
                    ' an empty box the caret stays in the 検収No box.
                    If Trim(txtKensyuNo.Text) <> "" Then
                        e.Handled = True
                        SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                    End If
                Else
                    ' Outside the edit/delete modes Enter only moves focus; Not e.Shift makes
                    ' Shift+Enter move backwards.
                    e.Handled = True
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            ' F4/Space opens the dialog only while the box is editable, and the key is swallowed
            ' only in that case.
            Case Keys.F4, Keys.Space
                If Me.txtKensyuNo.ReadOnly = False Then
                    e.Handled = True
                    '検索画面を起動する'プルダウンで起動
                    lngRtn = FK03Ken.ShowSansyo(Me, aryKensyu, False, False, FK03Ken.genmFK03KenInitialCond_LogData.OutOfUse, False, False)
                    Call FK01_FncToTopGamen(Me.Handle, "")

                    If lngRtn = RtnOK Then
                        ' The number is always taken from the dialog. In Add_2 mode the other
                        ' boxes and m_Target are left as they were.
                        Me.txtKensyuNo.Text = aryKensyu(0).KENSYU_NO
                        Me.txtKensyuNo.Modified = True

                        If Not m_Mode = MyMode.Add_2 Then
                            Dim selKensyu As FK03Ken.gtypFK03Ken

                            selKensyu = aryKensyu(0)
                            Me.txtHenkYmd.Text = selKensyu.HENK_YMD
                            Me.txtHenkYmd.Modified = False
                            Me.txtTokskCd.Text = selKensyu.TOKSK_CD
                            Me.txtTokskCd.Modified = False
                            Me.txtTokskNm1.Text = selKensyu.TOKSK_NM1
                            Me.txtTokskNm1.Modified = False
                            Me.txtTokskNm2.Text = selKensyu.TOKSK_NM2
                            Me.txtTokskNm2.Modified = False
                            Me.txtGenbaCd.Text = selKensyu.GENBA_CD
                            Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = selKensyu.GENBA_NM1
                            Me.txtGenbaNm1.Modified = False
                            Me.txtGenbaNm2.Text = selKensyu.GENBA_NM2
                            Me.txtGenbaNm2.Modified = False

                            selKensyu = Nothing

                            With m_Target
                                .KENSYU_DATA_NO = aryKensyu(0).KENSYU_DATA_NO
                                .TOKSK_CD = aryKensyu(0).TOKSK_CD
                                .GENBA_CD = aryKensyu(0).GENBA_CD
                                .HENK_YMD = aryKensyu(0).HENK_YMD
                                ' HENK_YMD_DEF is seeded with the same date as HENK_YMD when the
                                ' selection comes from the dialog.
                                .HENK_YMD_DEF = aryKensyu(0).HENK_YMD
                            End With
                        End If
                        m_bAutoDenpyoBox = True
                    Else
                        m_bAutoDenpyoBox = False
                    End If

                    ' As on Enter, focus moves on only when the dialog produced a number.
                    If Trim(txtKensyuNo.Text) <> "" Then
                        e.Handled = True
                        SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Looks up the typed 検収No only while the box is Modified and only in Edit_1/Delete_1. A hit
    ''' fills the date, 得意先 and 現場 boxes and m_Target. A miss clears them and locks the editable
    ''' boxes. In every mode Modified is cleared at the end.
    ''' </summary>
    Private Sub txtKensyuNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtKensyuNo.Validating
        Dim strErrMsg As String = ""                            'エラーメッセージ
        Dim lngRtn As Integer                                     '戻り値

        '伝票検索連動用
        Dim strOrderBy As String                               'ソート順
        Dim typKensyuHd As List(Of CLS_D53_Kensyu.gtypKensyuHd) '検収データヘッダー
        ' Newest 検収 date first, then the highest data number, so row 0 is the latest record with
        ' that number.
        strOrderBy = "D53.KENSYU_YMD DESC, D53.KENSYU_DATA_NO DESC"
        typKensyuHd = New List(Of CLS_D53_Kensyu.gtypKensyuHd)

        '内容が変わっていたら再読込み
        If Me.txtKensyuNo.Modified = True Then
            '更新・削除の場合は、状態を入れる
            '「削除」及び「編集」時、手動入力対策
            If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                If txtKensyuNo.Text <> "" Then
                    '処理開始時の検索セット
                    With m_clsKensyu.m_Joken
                        ' Clears earlier conditions so that only the range set below applies.
                        .Initialize()
                        '検収No範囲(自)
                        .KensyuNo_Fr = txtKensyuNo.Text
                        '検収No範囲(至)
                        .KensyuNo_To = txtKensyuNo.Text
                        'ソート順指定
                        .OrderBy = strOrderBy
                    End With

                    '指定検収NO_FROMのデータを取得
                    lngRtn = m_clsKensyu.GetDenpyoLst(typKensyuHd, strErrMsg, True)
                    If lngRtn = RtnOK Then
                        Dim iRowIdx As Integer = 0
                        ' With a single match iRowIdx stays 0. With several, ShowSansyoForKensyuNo
                        ' is given the list and iRowIdx before the row at iRowIdx is read.
                        If typKensyuHd.Count > 1 Then
                            'データが複数の場合、参照画面で表示
                            ShowSansyoForKensyuNo(typKensyuHd, iRowIdx)
                        End If

                        ' The site names come from the M33_ columns of the header row, while the
                        ' dialog paths read GENBA_NM1/GENBA_NM2 from the FK03Ken record.
                        With typKensyuHd(iRowIdx)
                            Me.txtHenkYmd.Text = .HENK_YMD
                            Me.txtHenkYmd.Modified = False
                            Me.txtTokskCd.Text = .TOKSK_CD
                            Me.txtTokskCd.Modified = False
                            Me.txtTokskNm1.Text = .TOKSK_NM1
                            Me.txtTokskNm1.Modified = False
                            Me.txtTokskNm2.Text = .TOKSK_NM2
                            Me.txtTokskNm2.Modified = False
                            Me.txtGenbaCd.Text = .GENBA_CD
                            Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = .M33_GENBA_NM1
                            Me.txtGenbaNm1.Modified = False
                            Me.txtGenbaNm2.Text = .M33_GENBA_NM2
                            Me.txtGenbaNm2.Modified = False
                        End With

                        '利用したい項目を投入
                        With m_Target
                            .KENSYU_DATA_NO = typKensyuHd(iRowIdx).KENSYU_DATA_NO
                            .TOKSK_CD = typKensyuHd(iRowIdx).TOKSK_CD
                            .GENBA_CD = typKensyuHd(iRowIdx).GENBA_CD
                            .HENK_YMD = typKensyuHd(iRowIdx).HENK_YMD
                        End With

                        ' 削除モード以外は変更を許可する
                        If m_Mode <> MyMode.Delete_1 Then
                            ' 検収日
                            txtHenkYmd.Enabled = True
                            txtHenkYmd.ReadOnly = False

                            ' 得意先名
                            txtTokskNm1.Enabled = True
                            txtTokskNm1.ReadOnly = False

                            ' 得意先名2
                            txtTokskNm2.Enabled = True
                            txtTokskNm2.ReadOnly = False
                        End If
                    Else
                        ' Lookup failed: the number and the 得意先/現場 boxes are blanked and the date
                        ' box is locked, but the date text itself is kept.
                        Me.txtKensyuNo.Text = ""
                        Me.txtKensyuNo.Modified = False
                        Me.txtTokskCd.Text = ""
                        Me.txtTokskCd.Modified = False
                        Me.txtTokskNm1.Text = ""
                        Me.txtTokskNm1.Modified = False
                        Me.txtTokskNm2.Text = ""
                        Me.txtTokskNm2.Modified = False
                        Me.txtGenbaCd.Text = ""
                        Me.txtGenbaCd.Modified = False
                        Me.txtGenbaNm1.Text = ""
                        Me.txtGenbaNm1.Modified = False
                        Me.txtGenbaNm2.Text = ""
                        Me.txtGenbaNm2.Modified = False

                        ' 検収日
                        txtHenkYmd.Enabled = False
                        txtHenkYmd.ReadOnly = True

                        ' 得意先名
                        txtTokskNm1.Enabled = False
                        txtTokskNm1.ReadOnly = True

                        ' 得意先名2
                        txtTokskNm2.Enabled = False
                        txtTokskNm2.ReadOnly = True

                        Call m_Target.Initialize()

                        ' A plain "not found" (MstComFindNothing) clears the boxes without a
                        ' message; any other failure shows the text returned in strErrMsg.
                        If lngRtn <> MstComFindNothing Then
                            MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                    End If
                Else
                    ' An empty number clears like a failed lookup and also takes the date box out
                    ' of the tab order.
                    Me.txtKensyuNo.Text = ""
                    Me.txtKensyuNo.Modified = False
                    Me.txtTokskCd.Text = ""
                    Me.txtTokskCd.Modified = False
                    Me.txtTokskNm1.Text = ""
                    Me.txtTokskNm1.Modified = False
                    Me.txtTokskNm2.Text = ""
                    Me.txtTokskNm2.Modified = False
                    Me.txtGenbaCd.Text = ""
                    Me.txtGenbaCd.Modified = False
                    Me.txtGenbaNm1.Text = ""
                    Me.txtGenbaNm1.Modified = False
                    Me.txtGenbaNm2.Text = ""
                    Me.txtGenbaNm2.Modified = False

                    ' 検収日
                    txtHenkYmd.Enabled = False
                    txtHenkYmd.ReadOnly = True
                    txtHenkYmd.TabStop = False

                    ' 得意先名
                    txtTokskNm1.Enabled = False
                    txtTokskNm1.ReadOnly = True

                    ' 得意先名2
                    txtTokskNm2.Enabled = False
                    txtTokskNm2.ReadOnly = True

                    Call m_Target.Initialize()
                End If
            End If
            ' Cleared in every mode, so a number typed in Add mode is never looked up here and an
            ' unchanged box is not reloaded on the next focus change.
            Me.txtKensyuNo.Modified = False
        End If

    End Sub

    Private Sub txtHenkYmd_Validated(sender As Object, e As System.EventArgs) Handles txtHenkYmd.Validated
    End Sub

    Private Sub txtTokskCd_DoubleClick(sender As Object, e As System.EventArgs) Handles txtTokskCd.DoubleClick
        ' Opens the 得意先 master program with the current code, but only when the user has the
        ' permission checked by FK01_Kengen_CanUse.
        If FK01_Kengen_CanUse(g_nKyokaKbn_TokMst) Then
            Call KickMstExe_NoWait("得意先登録", "M32", "FkHb_M32.exe", txtTokskCd.Text.Trim)
        End If
    End Sub
    Private Sub txtTokskCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTokskCd.KeyDown
        Dim lngRet As Integer
        Dim strBackCode As String

        ' The code as it was before any search, used to detect whether the dialog picked a
        ' different 得意先.
        strBackCode = txtTokskCd.Text

        Select Case e.KeyCode
            Case Keys.F3
                '得意先マスタへジャンプ

                If FK01_Kengen_CanUse(g_nKyokaKbn_TokMst) Then
                    e.Handled = True
                    Call KickMstExe_NoWait("得意先登録", "M32", "FkHb_M32.exe", txtTokskCd.Text.Trim)
                End If

            Case Keys.Space, Keys.F4
                If Me.txtTokskCd.ReadOnly = False Then
                    e.Handled = True
                    gusrFK02_TokskCdTop = strBackCode

                    ' Opens the 得意先 search restricted to in-use records (SiyoOn) and the initial
                    ' business code m_sKnskInitJigyouCd.
                    lngRet = FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd)
                    ' A cancel, or picking the same code again (for example "000123" when "000123"
                    ' was already shown), ends here so the 現場 already entered is kept.
                    If lngRet <> RtnOK OrElse strBackCode.Trim() = gusrFK02_Toksk.TOKSK_CD.Trim() Then
                        ' キャンセルされた OR 戻り画面が読み込み時の取引先と比較して同一の場合、処理を終了
                        GoTo ProcEnd
                    End If

                    ' A different 得意先 invalidates the site, so the 現場 boxes and g_GenbaRec are
                    ' cleared before the new customer is loaded.
                    txtGenbaCd.Text = ""
                    txtGenbaCd.Modified = False
                    txtGenbaNm1.Text = ""
                    txtGenbaNm2.Text = ""
                    g_GenbaRec.Initialize()

                    ' Reloads the picked customer with defFindSiyoKbn.All, so the record is found
                    ' whatever its usage flag; failure jumps to ProcEnd, leaving the 現場 boxes
                    ' already cleared.
                    If GetTokskStruct(gusrFK02_Toksk.TOKSK_CD, MstDef.defFindSiyoKbn.All) <> RtnOK Then
                        GoTo ProcEnd
                    Else
                        With g_Toksk
                            txtTokskCd.Text = .CD
                            txtTokskCd.Modified = False
                            txtTokskNm1.Text = .NM1.Trim
                            txtTokskNm2.Text = .NM2.Trim
                        End With

                        ' Keeps m_Target in step with the box. A non-empty code unlocks the name
                        ' boxes and the 現場 code; an empty one locks them.
                        m_Target.TOKSK_CD = txtTokskCd.Text
                        ' 追加 or 更新の場合
                        If Not txtTokskCd.Text = "" Then
                            ' 取引先名編集可能
                            txtTokskNm1.ReadOnly = False
                            txtTokskNm2.ReadOnly = False
                            txtGenbaCd.ReadOnly = False
                        Else
                            ' 取引先名編集不可能
                            txtTokskNm1.ReadOnly = True
                            txtTokskNm2.ReadOnly = True
                            txtGenbaCd.ReadOnly = True
                        End If
                    End If
ProcEnd:
                End If

            Case Keys.Enter
                ' Only Add_1 validates on Enter and opens the 得意先 search when the box is empty.
                ' Unlike F4/Space, this path does not compare against the previous code and does
                ' not clear the 現場 boxes itself.
                If m_Mode = MyMode.Add_1 Then
                    e.Handled = True
                    ' Runs the Modified-driven lookup at once, so an unknown code is already
                    ' blanked when the emptiness check below runs.
                    txtTokskCd_Validating(sender, Nothing)

                    If Trim(txtTokskCd.Text) = "" Then
                        gusrFK02_TokskCdTop = strBackCode

                        lngRet = FK02_Search_Toksk(txtTokskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd)
                        If lngRet = RtnOK Then
                            If GetTokskStruct(gusrFK02_Toksk.TOKSK_CD, MstDef.defFindSiyoKbn.All) = RtnOK Then
                                With g_Toksk
                                    txtTokskCd.Text = .CD
                                    txtTokskCd.Modified = False
                                    txtTokskNm1.Text = .NM1.Trim
                                    txtTokskNm2.Text = .NM2.Trim
                                End With

                                m_Target.TOKSK_CD = txtTokskCd.Text
                                ' 追加 or 更新の場合
                                If Not txtTokskCd.Text = "" Then
                                    ' 現場に飛ぶようにする
                                    txtGenbaCd.ReadOnly = False
                                    ' 取引先名編集可能
                                    txtTokskNm1.ReadOnly = False
                                    txtTokskNm2.ReadOnly = False
                                Else
                                    ' 現場に飛ばないようにする
                                    txtGenbaCd.ReadOnly = True
                                    ' 取引先名編集不可能
                                    txtTokskNm1.ReadOnly = True
                                    txtTokskNm2.ReadOnly = True
                                End If
                            End If
                        End If
                    End If

                End If
                ' Enter always swallows the key and moves focus, in every mode.
                e.Handled = True
                SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)
        End Select

    End Sub

    ''' <summary>
    ''' Reloads the 得意先 only when the box was edited. Any edit clears the 現場 boxes and g_GenbaRec
    ''' first, even when the same code is retyped. The lookup accepts only in-use records (SiyoOn),
    ''' and an unknown or empty code blanks the names and locks the name and 現場 boxes.
    ''' </summary>
    Private Sub txtTokskCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtTokskCd.Validating
        If Me.txtTokskCd.Modified = True Then
            txtGenbaCd.Text = ""
            txtGenbaCd.Modified = False
            txtGenbaNm1.Text = ""
            txtGenbaNm2.Text = ""
            g_GenbaRec.Initialize()

            If txtTokskCd.Text <> "" Then
                If GetTokskStruct(txtTokskCd.Text, MstDef.defFindSiyoKbn.SiyoOn) = RtnOK Then
                    With g_Toksk
                        txtTokskCd.Text = .CD
                        txtTokskNm1.Text = .NM1.Trim
                        txtTokskNm2.Text = .NM2.Trim
                    End With
                    m_Target.TOKSK_CD = txtTokskCd.Text
                    ' 追加 or 更新の場合
                    If Not txtTokskCd.Text = "" Then
                        ' 取引先名編集可能
                        txtTokskNm1.ReadOnly = False
                        txtTokskNm2.ReadOnly = False
                        txtGenbaCd.ReadOnly = False
                    Else
                        ' 取引先名編集不可能
                        txtTokskNm1.ReadOnly = True
                        txtTokskNm2.ReadOnly = True
                        txtGenbaCd.ReadOnly = True
                    End If
                Else
                    txtTokskCd.Text = ""
                    txtTokskNm1.Text = ""
                    txtTokskNm2.Text = ""
                    m_Target.TOKSK_CD = ""
                    txtTokskNm1.ReadOnly = True
                    txtTokskNm2.ReadOnly = True
                    txtGenbaCd.ReadOnly = True
                End If
            Else
                txtTokskCd.Text = ""
                txtTokskNm1.Text = ""
                txtTokskNm2.Text = ""
                m_Target.TOKSK_CD = ""
                txtTokskNm1.ReadOnly = True
                txtTokskNm2.ReadOnly = True
                txtGenbaCd.ReadOnly = True
            End If
            ' Cleared last, so a later focus change without edits does not clear the 現場 again.
            txtTokskCd.Modified = False
        End If
    End Sub

    Private Sub txtGenbaCd_DoubleClick(sender As Object, e As System.EventArgs) Handles txtGenbaCd.DoubleClick
        ' Builds the argument for the 現場 master program: "得意先 現場" separated by a space when both
        ' codes are present, for example "000123 000045", otherwise only the 得意先 code, which may
        ' be empty.
        If FK01_Kengen_CanUse(g_nKyokaKbn_GenbaMst) Then
            Dim strParam As String = ""
            If txtTokskCd.Text.Trim <> "" AndAlso txtGenbaCd.Text.Trim <> "" Then
                strParam = txtTokskCd.Text.Trim & " " & txtGenbaCd.Text.Trim
            Else
                strParam = txtTokskCd.Text.Trim
            End If
            Call KickMstExe_NoWait("現場登録", "M33", "FkHb_M33.exe", strParam)
        End If
    End Sub
    Private Sub txtGenbaCd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtGenbaCd.KeyDown
        Select Case e.KeyCode
            Case Keys.F3
                '現場マスタへジャンプ

                If FK01_Kengen_CanUse(g_nKyokaKbn_GenbaMst) Then
                    e.Handled = True
                    Dim strParam As String = ""
                    If txtTokskCd.Text.Trim <> "" AndAlso txtGenbaCd.Text.Trim <> "" Then
                        strParam = txtTokskCd.Text.Trim & " " & txtGenbaCd.Text.Trim
                    Else
                        strParam = txtTokskCd.Text.Trim
                    End If
                    Call KickMstExe_NoWait("現場登録", "M33", "FkHb_M33.exe", strParam)
                End If

            Case Keys.F4, Keys.Space
                If Me.txtGenbaCd.ReadOnly = False Then
                    e.Handled = True
                    ' Searches the sites of the current 得意先 in dialog mode.
                    If FK02_Search_Genba(txtTokskCd.Text, txtGenbaCd.Text, True, FK02.FK02Siyokbn.SiyoOn) = RtnOK Then
                        g_GenbaRec = gusrFK02_Genba
                        ' Only a site different from the one shown updates the boxes and m_Target.
                        ' It is marked Modified so that the next Validating confirms it through a
                        ' non-dialog lookup.
                        If Me.txtGenbaCd.Text <> g_GenbaRec.GENBA_CD Then
                            With g_GenbaRec
                                Me.txtGenbaCd.Text = .GENBA_CD
                                Me.txtGenbaCd.Modified = True
                                Me.txtGenbaNm1.Text = .GENBA_NM1
                                Me.txtGenbaNm2.Text = .GENBA_NM2
                            End With
                            m_Target.GENBA_CD = g_GenbaRec.GENBA_CD
                        End If
                    End If
                End If

            Case Keys.Enter
                If Not Me.txtGenbaCd.ReadOnly Then
                    e.Handled = True
                    ' Numeric input is left-padded to six digits, so "45" becomes "000045" before
                    ' validation.
                    If IsNumeric(Me.txtGenbaCd.Text) = True Then
                        ' 数値に変換する
                        Me.txtGenbaCd.Text = txtGenbaCd.Text.PadLeft(6, "0"c)
                    End If
                    ' Called directly so the names fill before focus moves. The Validating fired
                    ' by the focus change then finds Modified already cleared and does no second
                    ' lookup.
                    txtGenbaCd_Validating(sender, Nothing)
                    SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)

                End If
        End Select
    End Sub
    Private Sub txtGenbaCd_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGenbaCd.Validating
        Dim IsSuccess As Integer   '取得成功かどうか
        Dim msgError As String = ""
        Try
            ' A read-only box skips padding and lookup entirely; Exit Try still passes through
            ' Finally with no message.
            If Me.txtGenbaCd.ReadOnly Then
                Exit Try
            End If
            If IsNumeric(Me.txtGenbaCd.Text) = True Then
                ' 数値に変換する
                Me.txtGenbaCd.Text = txtGenbaCd.Text.PadLeft(6, "0"c)
            End If
            If Me.txtGenbaCd.Modified = True Then
                g_GenbaRec.Initialize()

                If Me.txtGenbaCd.Text <> "" Then
                    ' Non-dialog search by 得意先 code and site code.
                    IsSuccess = FK02_Search_Genba(Me.txtTokskCd.Text, Me.txtGenbaCd.Text, False, FK02.FK02Siyokbn.SiyoOn)
                    ' Both a hit (0) and MstComFindNothing copy gusrFK02_Genba into the boxes and
                    ' m_Target. Any other return code leaves the typed text and the names
                    ' unchanged, and Modified is still cleared below.
                    If IsSuccess = 0 Or IsSuccess = MstComFindNothing Then
                        '画面に取得データセット
                        g_GenbaRec = gusrFK02_Genba
                        With g_GenbaRec
                            Me.txtGenbaCd.Text = .GENBA_CD
                            Me.txtGenbaCd.Modified = False
                            Me.txtGenbaNm1.Text = .GENBA_NM1
                            Me.txtGenbaNm2.Text = .GENBA_NM2
                        End With
                        m_Target.GENBA_CD = g_GenbaRec.GENBA_CD
                    End If
                Else
                    ' An empty code clears the names and the site key in m_Target.
                    Me.txtGenbaNm1.Text = ""
                    Me.txtGenbaNm2.Text = ""
                    m_Target.GENBA_CD = ""
                End If
                Me.txtGenbaCd.Modified = False
            End If
            Exit Try
        Catch ex As Exception
            ' The message joins the exception text with the type and name of the method at frame 0
            ' of a new StackTrace, which is this handler.
            Dim st As New System.Diagnostics.StackTrace()
            msgError = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                & st.GetFrame(0).GetMethod().Name
        Finally
            If msgError <> "" Then
                MessageBox.Show(msgError, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Copies the three boxes into m_Target before dispatching, so the submode works on the texts
    ''' currently shown even if no lookup ran. Add_1 goes to SubModeAdd_2 and Edit_1 goes to
    ''' SubModeEdit_2 with Edit_2. Any other mode goes to SubModeEdit_2 with Delete_2.
    ''' </summary>
    Private Sub btnHyoji_Click(sender As Object, e As EventArgs) Handles btnHyoji.Click
        Dim strErrMsg As String = ""
        Try

            '検収日処理
            With m_Target
                .TOKSK_CD = txtTokskCd.Text
                .GENBA_CD = txtGenbaCd.Text
                .HENK_YMD = txtHenkYmd.Text
            End With

            If m_Mode = MyMode.Add_1 Then
                'Mode:追加
                SubModeAdd_2()
            Else
                If m_Mode = MyMode.Edit_1 Then
                    '更新の場合
                    If Trim(txtKensyuNo.Text) <> "" Then
                        SubModeEdit_2(MyMode.Edit_2, False)
                    Else
                        ' Edit and delete both need a 検収No; without one, focus returns to that box
                        ' and the message is shown from Finally.
                        strErrMsg = "検収Noを指定して下さい。"
                        Me.ActiveControl = Me.txtKensyuNo
                        GoTo ProcEnd
                    End If
                Else
                    ' Reached for every mode other than Add_1 and Edit_1.
                    If Trim(txtKensyuNo.Text) <> "" Then
                        SubModeEdit_2(MyMode.Delete_2, False)
                    Else
                        strErrMsg = "検収Noを指定して下さい。"
                        Me.ActiveControl = Me.txtKensyuNo
                        GoTo ProcEnd
                    End If
                End If
            End If
ProcEnd:
        Catch ex As Exception
        Finally
            ' Only strErrMsg set in this handler is shown; exceptions from the submode calls end
            ' in the Catch without a message.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
