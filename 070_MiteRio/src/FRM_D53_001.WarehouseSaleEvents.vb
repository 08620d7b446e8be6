' Handles input events for the header fields of the FRM_D53_001 form and for the item codes of its
' sales lines. The header fields are the warehouse, the staff member, the lease end date, the
' inspection date and the inspection-confirmed check box. F4/Space handlers open an FK02 search,
' and Validating handlers look up a typed code. Both read the chosen record from FK02's shared
' results (gusrFK02_Souko, gusrFK02_Tanto, gusrFK02_Hin) after a search returns 0, copy it into
' form state such as m_Souko, m_Tanto and m_TargetHanbai, and clear the fields when the lookup
' fails or the code is empty. The editor's Modified flag links the two paths: a picker clears it
' before calling the matching Validating handler, so that handler does no second lookup. Picks
' that change a code, and the check box, enable the update button through
' ChangeKosinBtnStateToCanUse.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VBReport8.Document.IO
Imports VBReport8.Document
Imports VBReport8.Internals
Imports GrapeCity.Win


Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001


    ' *************************************************************************
    '   機能：倉庫コード処理（エンター）
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSoukoCd.KeyDown

        ' Enter and F4/Space take different paths. Enter moves focus on, first checking the code
        ' in add mode, while F4/Space open the warehouse picker directly.
        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.Return

                ' Only in Add_1 mode does Enter check the code and fall back to the picker; in
                ' other modes Enter just moves focus.
                If m_Mode = FRM_D53_001.MyMode.Add_1 Then

                    e.Handled = True
                    ' Runs validation first; e is passed as Nothing, which the handler never
                    ' reads. An unknown code is cleared there, so a typed "ABC" that fails the
                    ' lookup leaves the box empty and the next test opens the picker.
                    txtSoukoCd_Validating(sender, Nothing)
                    ' The picker opens only when the box is empty after validation, either because
                    ' nothing was typed or because validation cleared an unknown code. A valid
                    ' code skips straight to the focus move.
                    If Trim(txtSoukoCd.Text) = "" Then
                        ' A return of 0 means a warehouse was chosen and gusrFK02_Souko holds it;
                        ' any other value leaves the box, label and m_Souko untouched.
                        If FK02.FK02_Search_Souko(txtSoukoCd.Text _
                                                , True _
                                                , FK02.FK02Siyokbn.SiyoOn _
                                                , True _
                                                ) = 0 Then

                            ' Compares before overwriting the box, so picking the code already
                            ' shown leaves the update button state as it was.
                            If txtSoukoCd.Text <> FK02.gusrFK02_Souko.SOUKO_CD Then
                                'コードが前回＝検索画面でのコード以外であれば更新ボタンを使用可とする
                                ChangeKosinBtnStateToCanUse()
                            End If

                            m_Souko = FK02.gusrFK02_Souko

                            With m_Souko
                                txtSoukoCd.Text = .SOUKO_CD
                                ' Clearing Modified makes the following Validating call return at
                                ' its first check, so the picked record is not looked up a second
                                ' time.
                                CType(txtSoukoCd, GrapeCity.Win.Editors.EditBase).Modified = False
                                lblSoukoRm.Text = .SOUKO_RM
                                txtSoukoCd_Validating(txtSoukoCd, Nothing)

                            End With
                        End If
                    End If

                End If
                ' Set on every Enter, in any mode, marking the key as handled by this code.
                e.Handled = True

                ' Not e.Shift sends False for Shift+Enter and True for plain Enter; the sender's
                ' TabStop is passed along as well.
                Call Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)

            Case System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.Space

                ' On a read-only editor the handler leaves before setting Handled, so the key is
                ' not marked handled and no picker opens.
                If CType(txtSoukoCd, GrapeCity.Win.Editors.EditBase).ReadOnly = True Then Exit Sub
                e.Handled = True

                ' The key path passes True as the second argument where txtSoukoCd_Validating
                ' passes False; a non-zero return aborts with no change to the box, label or
                ' m_Souko.
                If FK02.FK02_Search_Souko(txtSoukoCd.Text _
                                    , True _
                                    , FK02.FK02Siyokbn.SiyoOn _
                                    , True _
                                    ) <> 0 Then Exit Sub

                If txtSoukoCd.Text <> FK02.gusrFK02_Souko.SOUKO_CD Then
                    'コードが前回＝検索画面でのコード以外であれば更新ボタンを使用可とする
                    ChangeKosinBtnStateToCanUse()
                End If

                ' m_Souko keeps the whole picked record for other code on the form, not only the
                ' code and name shown.
                m_Souko = FK02.gusrFK02_Souko

                With m_Souko
                    txtSoukoCd.Text = .SOUKO_CD
                    CType(txtSoukoCd, GrapeCity.Win.Editors.EditBase).Modified = False
                    lblSoukoRm.Text = .SOUKO_RM
                    ' Returns at once, because Modified was cleared two lines earlier.
                    txtSoukoCd_Validating(txtSoukoCd, Nothing)
                End With

        End Select

    End Sub


    ' *************************************************************************
    '   機能：倉庫コード処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtSoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSoukoCd.Validating

        ' Looks up a typed warehouse code and either fills m_Souko and the name label or clears
        ' all three. The Modified flag gates the work, so the lookup runs once per edit.
        With CType(txtSoukoCd, GrapeCity.Win.Editors.EditBase)

            ' Nothing was edited since the last lookup, including after a picker set the value, so
            ' the current state is kept.
            If .Modified = False Then
                Exit Sub

            End If

            If txtSoukoCd.Text <> "" Then

                ' Same search as the picker path but with False as the second argument; 0 means
                ' the code was found.
                If FK02.FK02_Search_Souko(txtSoukoCd.Text _
                                    , False _
                                    , FK02.FK02Siyokbn.SiyoOn _
                                    , True _
                                    ) = 0 Then

                    m_Souko = FK02.gusrFK02_Souko

                    With m_Souko
                        ' Rewrites the box from the record, so the box shows the code as the
                        ' master holds it.
                        txtSoukoCd.Text = .SOUKO_CD
                        lblSoukoRm.Text = .SOUKO_RM

                    End With

                Else
                    ' An unknown code resets m_Souko and empties the box and label, so no stale
                    ' name remains beside a code that does not exist.
                    m_Souko.Initialize()
                    txtSoukoCd.Text = ""
                    lblSoukoRm.Text = ""

                End If

            Else
                ' An emptied box also resets m_Souko, so later readers see no warehouse rather
                ' than the previous one.
                m_Souko.Initialize()
                txtSoukoCd.Text = ""
                lblSoukoRm.Text = ""


            End If

            ' Cleared on every path that got past the first check, so a second Validating without
            ' new typing does nothing.
            .Modified = False
        End With
    End Sub


    ' ****************************************************************************************
    '   機能: リース止日入力後、検収日を自動設定するルーチン
    '   引数: sender:GcDateEditインスタンス, e:EventArgs
    '   戻値: 無し。
    ' ----------------------------------------------------------------------------------------
    Private Sub txtLeaseEndYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLeaseEndYmd.Validated
        Const ThisMethodName As String = "txtLeaseEndYmd_Validated"

        ' Acts only when the lease end date was actually edited. It then clears Modified, so
        ' leaving the field again without changes does nothing.
        With CType(txtLeaseEndYmd, GrapeCity.Win.Editors.EditBase)
            If .Modified Then
                ' Passes the inspection date, the lease end date and txtHenkYmd with two True
                ' flags. txtKensyuYmd_Validated makes the identical call, so both date fields
                ' drive the same recalculation.
                Call ResetKjnDate(txtKensyuYmd.Text, txtLeaseEndYmd.Text, txtHenkYmd.Text, True, True)
                'セル幅を変更した場合、EditorUpdateFromCellは強制的に実行しないとセル再描画がされない。
                Call EditorUpdateFromCell()

                ' The bulk-change question is asked only when the grid has more than two rows;
                ' with two rows or fewer the detail dates are left alone.
                If spd1_Main.RowCount > 2 Then
                    If MessageBox.Show("明細のリース止日も一括変更しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        'リース止日をリセット
                        Call SpdResetLeaseEndYmd_AllLine(txtLeaseEndYmd.Text)
                    End If
                End If

                ' Cleared after the dialog, so answering No still consumes the edit and the
                ' question is not asked again until the date changes once more.
                .Modified = False
            End If
        End With
    End Sub

    ' ***************************************************************
    '   機能：検収確定チェック変更処理
    '   引数：なし
    '   戻値：なし
    ' ---------------------------------------------------------------
    Private Sub chkKensyuKakutei_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKensyuKakutei.CheckedChanged

        Const ThisMethodName As String = "chkKensyuKakutei_CheckedChanged"
        Dim ErrMessage As String = ""

        Try

            ' Checking sets today's date in yyyyMMdd form and unlocks the field for correction.
            ' Unchecking blanks the date and locks it again, so an inspection date is present only
            ' while the box is checked.
            If chkKensyuKakutei.Checked Then
                txtKensyuYmd.Text = Format(Now, "yyyyMMdd")
                CType(txtKensyuYmd, GrapeCity.Win.Editors.EditBase).ReadOnly = False
            Else
                txtKensyuYmd.Text = ""
                CType(txtKensyuYmd, GrapeCity.Win.Editors.EditBase).ReadOnly = True

            End If

            ' Every toggle enables the update button, even when checking and then unchecking
            ' returns to the starting state.
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this handler, so the message shows this form's type
            ' and this method's name beneath the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMessage _
                                    = ex.Message _
                                    & vbCrLf & vbCrLf _
                                    & sf.GetMethod().ReflectedType.ToString() _
                                    & vbCrLf _
                                    & sf.GetMethod().Name

        Finally
            'コントロールを利用不可能にしている場合、戻す
            Me.Enabled = True

            'エラーメッセージ表示
            If ErrMessage <> "" Then MessageBox.Show(ErrMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ' ****************************************************************************************
    '   機能: 検収入力後、検収日を自動設定するルーチン
    '   引数: sender:GcDateEditインスタンス, e:EventArgs
    '   戻値: 無し。
    ' ----------------------------------------------------------------------------------------
    Private Sub txtKensyuYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKensyuYmd.Validated
        Const ThisMethodName As String = "txtKensyuYmd_Validated"

        ' Runs the same base-date recalculation as the lease end handler whenever the inspection
        ' date was edited, but never offers to update the detail rows.
        With CType(txtKensyuYmd, GrapeCity.Win.Editors.EditBase)
            If .Modified Then
                Call ResetKjnDate(txtKensyuYmd.Text, txtLeaseEndYmd.Text, txtHenkYmd.Text, True, True)
                'セル幅を変更した場合、EditorUpdateFromCellは強制的に実行しないとセル再描画がされない。
                Call EditorUpdateFromCell()
                ' Clearing Modified keeps a later Validated without new typing from recalculating
                ' again.
                .Modified = False
            End If
        End With
    End Sub

    ' *************************************************************************
    '   機能：担当者処理（エンター）
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        'ヘルプ入力して検索画面を表示
        'OR
        'ヘルプ入力して正しいコードで閉じた
        Select Case e.KeyCode

            ' Same picker flow as the warehouse box, using the staff search with
            ' m_sKnskInitJigyouCd as its last argument.
            Case System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.Space

                If CType(txtTanCd, GrapeCity.Win.Editors.EditBase).ReadOnly = True Then Exit Sub
                e.Handled = True

                ' The picker passes m_sKnskInitJigyouCd in the last argument while
                ' txtTanCd_Validating passes "" there, so the two paths give the staff search
                ' different last arguments.
                If FK02.FK02_Search_Tanto(txtTanCd.Text _
                                    , True _
                                    , FK02.FK02Siyokbn.SiyoOn _
                                    , "" _
                                    , m_sKnskInitJigyouCd _
                                    ) <> 0 Then Exit Sub

                ' Compared before the box is overwritten, so re-picking the shown code does not
                ' enable the update button.
                If txtTanCd.Text <> FK02.gusrFK02_Tanto.TAN_CD Then
                    'コードが前回＝検索画面でのコード以外であれば更新ボタンを使用可とする
                    ChangeKosinBtnStateToCanUse()
                End If

                ' m_Tanto holds the picked record; besides the staff name, its JIGYOU_RM fills
                ' lblJigyouRm.
                m_Tanto = FK02.gusrFK02_Tanto

                With m_Tanto
                    txtTanCd.Text = .TAN_CD
                    CType(txtTanCd, GrapeCity.Win.Editors.EditBase).Modified = False
                    lblTanRm.Text = .TAN_RM
                    lblJigyouRm.Text = .JIGYOU_RM
                    ' Returns at once, since Modified was cleared above.
                    txtTanCd_Validating(txtTanCd, Nothing)
                End With


            ' Unlike the warehouse box, Enter here never looks up the code or opens the picker; it
            ' only moves focus and leaves the lookup to the Validating event.
            Case System.Windows.Forms.Keys.Return
                e.Handled = True
                Call Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)


        End Select

    End Sub


    ' *************************************************************************
    '   機能：担当者処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        ' Mirrors txtSoukoCd_Validating. A found code fills m_Tanto and both labels; an unknown or
        ' empty code resets m_Tanto and clears the box and both labels.
        With CType(txtTanCd, GrapeCity.Win.Editors.EditBase)
            If .Modified = False Then
                Exit Sub

            End If

            If txtTanCd.Text <> "" Then
                If FK02.FK02_Search_Tanto(txtTanCd.Text _
                                   , False _
                                   , FK02.FK02Siyokbn.SiyoOn _
                                   , "" _
                                   , "" _
                                   ) = 0 Then

                    ' The record becomes m_Tanto; the box is rewritten with the master's TAN_CD.
                    m_Tanto = FK02.gusrFK02_Tanto

                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        lblTanRm.Text = .TAN_RM
                        lblJigyouRm.Text = .JIGYOU_RM

                    End With

                Else
                    ' Unknown code: m_Tanto is reset, and both labels are cleared with the box so
                    ' none keeps an earlier name.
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

            ' Cleared on every path past the first check, so validation without a new edit keeps
            ' the current staff member.
            .Modified = False
        End With

    End Sub


    ' *************************************************************************
    '   機能：商品コードダブルクリック後処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai1HinCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHanbai1HinCd.DoubleClick

        ' Without the item-master permission given by g_nKyokaKbn_HinMst, the double click does
        ' nothing.
        If FK01.FK01_Kengen_CanUse(MDL_Main.g_nKyokaKbn_HinMst) = False Then Exit Sub

        ' Starts item registration with the code trimmed, so surrounding spaces do not reach the
        ' launched program.
        KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai1HinCd.Text.Trim())
        Exit Sub

    End Sub


    ' *************************************************************************
    '   機能：商品コード処理（エンター）
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai1HinCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHanbai1HinCd.KeyDown

        ' F3 opens item registration under the same permission check as a double click, F4/Space
        ' run the item picker, and Enter only moves focus.
        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.F3

                ' Leaves before setting Handled when the user lacks the permission, so F3 is not
                ' marked handled.
                If FK01.FK01_Kengen_CanUse(MDL_Main.g_nKyokaKbn_HinMst) = False Then Exit Sub
                e.Handled = True

                KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai1HinCd.Text.Trim())

            Case System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.Space

                If CType(txtHanbai1HinCd, GrapeCity.Win.Editors.EditBase).ReadOnly = True Then Exit Sub
                e.Handled = True


                ' The search condition lives in FK02 and is shared with every other item search,
                ' so it is reset and refilled before each use rather than relying on what an
                ' earlier search left there.
                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1    '出力区分指定あり
                    .SyokeihiLockOn = 3     '経費も単品もOK
                End With

                ' Only the picker path sets gusrFK02_HinCdTop, from the current text;
                ' txtHanbai1HinCd_Validating does not touch it.
                FK02.gusrFK02_HinCdTop = txtHanbai1HinCd.Text

                If FK02.FK02_Search_Hin(txtHanbai1HinCd.Text _
                                    , True _
                                    , FK02.gusrFK02_SearchCondHin _
                                    , FK02.FK02Siyokbn.SiyoOn _
                                    ) <> 0 Then Exit Sub

                ' HIN_CD is trimmed before the comparison and before it is stored, so trailing
                ' spaces from the master neither enable the update button nor appear in the box.
                If txtHanbai1HinCd.Text <> FK02.gusrFK02_Hin.HIN_CD.Trim Then
                    'コードが前回＝検索画面でのコード以外であれば更新ボタンを使用可とする
                    ChangeKosinBtnStateToCanUse()
                End If

                With FK02.gusrFK02_Hin
                    txtHanbai1HinCd.Text = .HIN_CD.Trim
                    CType(txtHanbai1HinCd, GrapeCity.Win.Editors.EditBase).Modified = False
                    txtHanbai1HinNm.Text = .HIN_NM

                    Dim cGenktnk As Decimal
                    ' Cost price depends on the item's costing method. LastSir takes the figure
                    ' from FK08_GetLastSirTnk as of m_KjnDate.GenkaKjnYmd, so it follows the base
                    ' date current at the moment of the pick; any other method uses HGEN_TNK_NUKI
                    ' from the item record.
                    If .GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                        FK08.FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, cGenktnk, "")
                    Else
                        cGenktnk = .HGEN_TNK_NUKI
                    End If
                    txtHanbai1GenTanka.Value = cGenktnk

                    Dim cTanka As Decimal

                    ' The selling price comes from FK08.GetUriTnk_Hanbai with the shared
                    ' g_FK08UriTnkArg and None as the source-table choice.
                    Call FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, cTanka, FK08.FK08GetUriTnk_SourceTable.None)

                    txtHanbai1Tanka.Value = cTanka
                    m_TargetHanbai.Hanbai1_GenkaHou = .GENKA_HOU
                    m_TargetHanbai.Hanbai1_ZaikoYouhi = .ZAIKO_YOUHI

                End With


            Case System.Windows.Forms.Keys.Return
                e.Handled = True
                Call Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)


        End Select

    End Sub


    ' *************************************************************************
    '   機能：商品コード処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai1HinCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHanbai1HinCd.Validating

        ' The early GoTo skips the lookup but still reaches the label, so the lock state of the
        ' line's fields is recomputed on every validation, edited or not.
        With CType(txtHanbai1HinCd, GrapeCity.Win.Editors.EditBase)
            If .Modified = False Then
                GoTo trap_txtHanbai_Validated
            End If

            If txtHanbai1HinCd.Text <> "" Then

                ' Reset here too, because the shared condition may still hold values from an
                ' earlier search.
                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1    '出力区分指定あり
                    .SyokeihiLockOn = 3     '経費も単品もOK
                End With

                ' False as the second argument, as in the other validators; 0 means the typed code
                ' matched an item.
                If FK02.FK02_Search_Hin(txtHanbai1HinCd.Text _
                                   , False _
                                   , FK02.gusrFK02_SearchCondHin _
                                   , FK02.FK02Siyokbn.SiyoOn _
                                   ) = 0 Then

                    With FK02.gusrFK02_Hin
                        txtHanbai1HinCd.Text = .HIN_CD.Trim
                        ' Set inside the found branch; the .Modified assignment at the end of the
                        ' outer With clears it again on every path.
                        CType(txtHanbai1HinCd, GrapeCity.Win.Editors.EditBase).Modified = False
                        txtHanbai1HinNm.Text = .HIN_NM

                        Dim cGenktnk As Decimal
                        If .GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                            FK08.FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, cGenktnk, "")
                        Else
                            cGenktnk = .HGEN_TNK_NUKI
                        End If
                        txtHanbai1GenTanka.Value = cGenktnk

                        Dim cTanka As Decimal

                        Call FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, cTanka, FK08.FK08GetUriTnk_SourceTable.None)

                        txtHanbai1Tanka.Value = cTanka
                        m_TargetHanbai.Hanbai1_GenkaHou = .GENKA_HOU
                        m_TargetHanbai.Hanbai1_ZaikoYouhi = .ZAIKO_YOUHI

                    End With

                Else
                    ' An unknown code clears the whole sales line, quantity and remark included,
                    ' and sets the stored flags back to StandardCost and Need. A successful
                    ' lookup, by contrast, leaves quantity and remark as they were.
                    txtHanbai1HinCd.Text = ""
                    txtHanbai1HinNm.Text = ""
                    txtHanbai1Sur.Value = 0
                    txtHanbai1GenTanka.Value = 0
                    txtHanbai1Tanka.Value = 0
                    txtHanbai1Bikou.Text = ""
                    m_TargetHanbai.Hanbai1_GenkaHou = FKDef.genmGenkaHou.StandardCost
                    m_TargetHanbai.Hanbai1_ZaikoYouhi = FKDef.genmZaikoYouhi.Need

                End If


            Else

                ' An emptied code clears the sales line exactly as an unknown code does.
                txtHanbai1HinCd.Text = ""
                txtHanbai1HinNm.Text = ""
                txtHanbai1Sur.Value = 0
                txtHanbai1GenTanka.Value = 0
                txtHanbai1Tanka.Value = 0
                txtHanbai1Bikou.Text = ""
                m_TargetHanbai.Hanbai1_GenkaHou = FKDef.genmGenkaHou.StandardCost
                m_TargetHanbai.Hanbai1_ZaikoYouhi = FKDef.genmZaikoYouhi.Need

            End If

            ' Cleared on every path past the early jump, so the next Validating without typing
            ' goes straight to the lock update.
            .Modified = False

        End With

trap_txtHanbai_Validated:

        ' Lock states are recomputed only when the screen allows editing; otherwise the current
        ' ReadOnly and Enabled values stay.
        If m_GamenKyoka.EditValue = True Then

            Const C_ENABLED As Boolean = True
            Const C_DISABLED As Boolean = False

            ' TabStop is captured before the toggles and written back after them, so changing
            ' ReadOnly and Enabled leaves the line's tab order as it was.
            Dim bKeepHinCdTabStop As Boolean = CType(txtHanbai1HinCd, Control).TabStop
            Dim bKeepHinNmTabStop As Boolean = CType(txtHanbai1HinNm, Control).TabStop
            Dim bKeepSurTabStop As Boolean = CType(txtHanbai1Sur, Control).TabStop
            Dim bKeepTankaTabStop As Boolean = CType(txtHanbai1Tanka, Control).TabStop
            Dim bKeepGenTankaTabStop As Boolean = CType(txtHanbai1GenTanka, Control).TabStop
            Dim bKeepSriCdTabStop As Boolean = CType(txtHanbai1SirskCd, Control).TabStop
            Dim bKeepBikTabStop As Boolean = CType(txtHanbai1Bikou, Control).TabStop

            ' With an item code present, ReadOnly gets C_DISABLED, which is False. The name,
            ' quantity, prices, supplier code and remark then become editable, and the unit price
            ' and supplier code are enabled. With no code the same fields turn read-only and those
            ' two are disabled, as after an unknown code has been cleared.
            If txtHanbai1HinCd.Text.Trim <> "" Then
                CType(txtHanbai1HinNm, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai1Sur, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai1Tanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai1Tanka, Control).Enabled = C_ENABLED
                CType(txtHanbai1GenTanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai1SirskCd, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai1SirskCd, Control).Enabled = C_ENABLED
                CType(txtHanbai1Bikou, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED

            Else
                CType(txtHanbai1HinNm, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai1Sur, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai1Tanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai1Tanka, Control).Enabled = C_DISABLED
                CType(txtHanbai1GenTanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai1SirskCd, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai1SirskCd, Control).Enabled = C_DISABLED
                CType(txtHanbai1Bikou, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED

            End If

            CType(txtHanbai1HinCd, Control).TabStop = bKeepHinCdTabStop
            CType(txtHanbai1HinNm, Control).TabStop = bKeepHinNmTabStop
            CType(txtHanbai1Sur, Control).TabStop = bKeepSurTabStop
            CType(txtHanbai1Tanka, Control).TabStop = bKeepTankaTabStop
            CType(txtHanbai1GenTanka, Control).TabStop = bKeepGenTankaTabStop
            CType(txtHanbai1SirskCd, Control).TabStop = bKeepSriCdTabStop
            CType(txtHanbai1Bikou, Control).TabStop = bKeepBikTabStop

        End If

    End Sub


    ' *************************************************************************
    '   機能：商品コードダブルクリック後処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai2HinCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHanbai2HinCd.DoubleClick

        If FK01.FK01_Kengen_CanUse(MDL_Main.g_nKyokaKbn_HinMst) = False Then Exit Sub

        KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai2HinCd.Text.Trim())
        Exit Sub

    End Sub


    ' *************************************************************************
    '   機能：商品コード処理（エンター）
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai2HinCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHanbai2HinCd.KeyDown

        Select Case e.KeyCode

            Case System.Windows.Forms.Keys.F3

                If FK01.FK01_Kengen_CanUse(MDL_Main.g_nKyokaKbn_HinMst) = False Then Exit Sub
                e.Handled = True

                KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai2HinCd.Text.Trim())

            Case System.Windows.Forms.Keys.F4, System.Windows.Forms.Keys.Space

                If CType(txtHanbai2HinCd, GrapeCity.Win.Editors.EditBase).ReadOnly = True Then Exit Sub
                e.Handled = True


                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1    '出力区分指定あり
                    .SyokeihiLockOn = 3     '経費も単品もOK
                End With

                FK02.gusrFK02_HinCdTop = txtHanbai2HinCd.Text

                If FK02.FK02_Search_Hin(txtHanbai2HinCd.Text _
                                    , True _
                                    , FK02.gusrFK02_SearchCondHin _
                                    , FK02.FK02Siyokbn.SiyoOn _
                                    ) <> 0 Then Exit Sub

                If txtHanbai2HinCd.Text <> FK02.gusrFK02_Hin.HIN_CD.Trim Then
                    'コードが前回＝検索画面でのコード以外であれば更新ボタンを使用可とする
                    ChangeKosinBtnStateToCanUse()
                End If

                With FK02.gusrFK02_Hin
                    txtHanbai2HinCd.Text = .HIN_CD.Trim
                    CType(txtHanbai2HinCd, GrapeCity.Win.Editors.EditBase).Modified = False
                    txtHanbai2HinNm.Text = .HIN_NM

                    Dim cGenktnk As Decimal
                    If .GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                        FK08.FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, cGenktnk, "")
                    Else
                        cGenktnk = .HGEN_TNK_NUKI
                    End If
                    txtHanbai2GenTanka.Value = cGenktnk

                    Dim cTanka As Decimal

                    Call FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, cTanka, FK08.FK08GetUriTnk_SourceTable.None)

                    txtHanbai2Tanka.Value = cTanka
                    m_TargetHanbai.Hanbai2_GenkaHou = .GENKA_HOU
                    m_TargetHanbai.Hanbai2_ZaikoYouhi = .ZAIKO_YOUHI

                End With


            Case System.Windows.Forms.Keys.Return
                e.Handled = True
                Call Com09.SetFocusToNextControl(Me, sender, Not e.Shift, CType(sender, Control).TabStop, True)


        End Select

    End Sub


    ' *************************************************************************
    '   機能：商品コード処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai2HinCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHanbai2HinCd.Validating

        With CType(txtHanbai2HinCd, GrapeCity.Win.Editors.EditBase)

            If .Modified = False Then
                GoTo trap_txtHanbai_Validated
            End If

            If txtHanbai2HinCd.Text <> "" Then

                With FK02.gusrFK02_SearchCondHin
                    .Initialize()
                    .TanpinFl = FKDef.genmFindTapinFl.NotNeed
                    .SyokeihiCheckOn = 1    '出力区分指定あり
                    .SyokeihiLockOn = 3     '経費も単品もOK
                End With

                If FK02.FK02_Search_Hin(txtHanbai2HinCd.Text _
                                   , False _
                                   , FK02.gusrFK02_SearchCondHin _
                                   , FK02.FK02Siyokbn.SiyoOn _
                                   ) = 0 Then

                    With FK02.gusrFK02_Hin
                        txtHanbai2HinCd.Text = .HIN_CD.Trim
                        CType(txtHanbai2HinCd, GrapeCity.Win.Editors.EditBase).Modified = False
                        txtHanbai2HinNm.Text = .HIN_NM

                        Dim cGenktnk As Decimal
                        If .GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                            FK08.FK08_GetLastSirTnk(.HIN_CD, m_KjnDate.GenkaKjnYmd, cGenktnk, "")
                        Else
                            cGenktnk = .HGEN_TNK_NUKI
                        End If
                        txtHanbai2GenTanka.Value = cGenktnk

                        Dim cTanka As Decimal

                        Call FK08.GetUriTnk_Hanbai(MDL_Main.g_FK08UriTnkArg, .HIN_CD, cTanka, FK08.FK08GetUriTnk_SourceTable.None)

                        txtHanbai2Tanka.Value = cTanka
                        m_TargetHanbai.Hanbai2_GenkaHou = .GENKA_HOU
                        m_TargetHanbai.Hanbai2_ZaikoYouhi = .ZAIKO_YOUHI

                    End With

                Else
                    txtHanbai2HinCd.Text = ""
                    txtHanbai2HinNm.Text = ""
                    txtHanbai2Sur.Value = 0
                    txtHanbai2GenTanka.Value = 0
                    txtHanbai2Tanka.Value = 0
                    txtHanbai2Bikou.Text = ""
                    m_TargetHanbai.Hanbai2_GenkaHou = FKDef.genmGenkaHou.StandardCost
                    m_TargetHanbai.Hanbai2_ZaikoYouhi = FKDef.genmZaikoYouhi.Need

                End If


            Else

                txtHanbai2HinCd.Text = ""
                txtHanbai2HinNm.Text = ""
                txtHanbai2Sur.Value = 0
                txtHanbai2GenTanka.Value = 0
                txtHanbai2Tanka.Value = 0
                txtHanbai2Bikou.Text = ""
                m_TargetHanbai.Hanbai2_GenkaHou = FKDef.genmGenkaHou.StandardCost
                m_TargetHanbai.Hanbai2_ZaikoYouhi = FKDef.genmZaikoYouhi.Need

            End If

            .Modified = False
        End With

trap_txtHanbai_Validated:
        If m_GamenKyoka.EditValue = True Then

            Const C_ENABLED As Boolean = True
            Const C_DISABLED As Boolean = False

            Dim bKeepHinCdTabStop As Boolean = CType(txtHanbai2HinCd, Control).TabStop
            Dim bKeepHinNmTabStop As Boolean = CType(txtHanbai2HinNm, Control).TabStop
            Dim bKeepSurTabStop As Boolean = CType(txtHanbai2Sur, Control).TabStop
            Dim bKeepTankaTabStop As Boolean = CType(txtHanbai2Tanka, Control).TabStop
            Dim bKeepGenTankaTabStop As Boolean = CType(txtHanbai2GenTanka, Control).TabStop
            Dim bKeepSriCdTabStop As Boolean = CType(txtHanbai2SirskCd, Control).TabStop
            Dim bKeepBikTabStop As Boolean = CType(txtHanbai2Bikou, Control).TabStop

            If txtHanbai2HinCd.Text.Trim <> "" Then
                CType(txtHanbai2HinNm, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai2Sur, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai2Tanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai2Tanka, Control).Enabled = C_ENABLED
                CType(txtHanbai2GenTanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai2SirskCd, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED
                CType(txtHanbai2SirskCd, Control).Enabled = C_ENABLED
                CType(txtHanbai2Bikou, GrapeCity.Win.Editors.EditBase).ReadOnly = C_DISABLED

            Else
                CType(txtHanbai2HinNm, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai2Sur, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai2Tanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai2Tanka, Control).Enabled = C_DISABLED
                CType(txtHanbai2GenTanka, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai2SirskCd, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED
                CType(txtHanbai2SirskCd, Control).Enabled = C_DISABLED
                CType(txtHanbai2Bikou, GrapeCity.Win.Editors.EditBase).ReadOnly = C_ENABLED

            End If

            CType(txtHanbai2HinCd, Control).TabStop = bKeepHinCdTabStop
            CType(txtHanbai2HinNm, Control).TabStop = bKeepHinNmTabStop
            CType(txtHanbai2Sur, Control).TabStop = bKeepSurTabStop
            CType(txtHanbai2Tanka, Control).TabStop = bKeepTankaTabStop
            CType(txtHanbai2GenTanka, Control).TabStop = bKeepGenTankaTabStop
            CType(txtHanbai2SirskCd, Control).TabStop = bKeepSriCdTabStop
            CType(txtHanbai2Bikou, Control).TabStop = bKeepBikTabStop

        End If

    End Sub


    ' *************************************************************************
    '   機能：商品コードダブルクリック後処理
    '   引数：なし
    '   戻値：なし
    ' -------------------------------------------------------------------------
    Private Sub txtHanbai3HinCd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHanbai3HinCd.DoubleClick

        If FK01.FK01_Kengen_CanUse(MDL_Main.g_nKyokaKbn_HinMst) = False Then Exit Sub

        KickMstExe_NoWait("商品登録", "M52", "FkHb_M52.exe", txtHanbai3HinCd.Text.Trim())
        Exit Sub

    End Sub

End Class
