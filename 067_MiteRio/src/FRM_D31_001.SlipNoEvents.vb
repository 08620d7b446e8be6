Option Strict On
Option Explicit On

Imports System.ComponentModel

Imports MiteRio.CLS_M42_Sirsk
Imports MiteRio.FK01
Imports MiteRio.FK02

Imports FarPoint.Win.Spread

Imports MiteRio.FK03Sir
Imports MiteRio.FK03Htu
Imports MiteRio.FK03Jyu

Imports MiteRio.CLS_D31_Sir
Imports MiteRio.CLS_D21_Htu
Imports MiteRio.CLS_D06_Jyu

Partial Public Class FRM_D31_001
    Inherits MiteRio.FRM_COM01_001

    '=======================================================
    ' イベントパス

    '=======================================================
    '                   入力区分設定関連領域

    '=======================================================
    ' データ操作用クラス変数

#Region "伝票番号関連"
    ''' <summary>
    ''' 伝票番号処理(上号 & KEY_DOWN)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.Windows.Forms.KeyEventArgs"/> </param>
    Private Sub txtDenNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtDenNo.KeyDown
        ' Receives the rows picked in the lookup dialog; the code reads element 0 only after
        ' ShowSansyo returns 0.
        Dim clsFK03Ret As New List(Of gtypFK03Sir)
        Dim nRet As Integer

        ' Only Enter, F4 and Space are handled; any other key leaves e.Handled False, so the box
        ' processes it normally.
        Select Case e.KeyCode
            Case Keys.Enter
                '■ＥＮＴＥＲ（エンター）

                Select Case m_Mode
                    ' In Edit_1 or Delete_1, Enter commits the slip number: a typed value is
                    ' resolved first, and the lookup dialog opens only if the box is still empty
                    ' afterwards.
                    Case Is = MyMode.Edit_1, MyMode.Delete_1

                        e.Handled = True
                        ' Calling the Validating handler directly resolves a typed number before
                        ' the empty check below; because that handler acts only when Modified is
                        ' True, an untouched box is not re-queried. The handler never reads its e
                        ' argument, so passing Nothing is harmless.
                        txtDenNo_Validating(sender, Nothing)

                        '検索(一覧 or 直接 or 未定)
                        If Trim(txtDenNo.Text) = "" Then

                            ' Opened with no starting number; a return of 0 means a row was
                            ' chosen, and anything else is treated as no selection.
                            nRet = FK03Sir.ShowSansyo(Me, clsFK03Ret, FK03Sir.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse)
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                            ' On cancel nothing is copied, the box stays empty, and the mode check
                            ' below leaves m_Mode unchanged.
                            If nRet = 0 Then

                                '▼結果セット
                                With clsFK03Ret(0)
                                    ' Clearing Modified after the programmatic assignment stops
                                    ' txtDenNo_Validating from querying the chosen number again
                                    ' when focus leaves.
                                    txtDenNo.Text = CStr(.DEN_NO)
                                    txtDenNo.Modified = False

                                    '発注No
                                    If FK01.gkinoSIR_USE_HTUNO = True Then
                                        ' txtHtuNo and txtJyuNo are filled only when their gkino
                                        ' flags are on; with a flag off, the box keeps whatever it
                                        ' held before.
                                        txtHtuNo.Text = .HTU_NO
                                        txtHtuNo.Modified = False
                                    End If
                                    '受注No
                                    If FK01.gkinoSIR_USE_JYUNO = True Then
                                        txtJyuNo.Text = .JYU_NO
                                        txtJyuNo.Modified = False
                                    End If
                                    '仕入先コード
                                    txtSirskCd.Text = .SIRSK_CD
                                    txtSirskCd.Modified = False
                                    '仕入先名
                                    txtSirskNm1.Text = .SIRSK_NM1
                                    txtSirskNm2.Text = .SIRSK_NM2
                                    '消費税計算処理区分
                                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                                End With

                                ' m_Target carries the row keys and flags used later by the form;
                                ' HDATA_NO and JDATA_NO follow the same flags as their text boxes,
                                ' so with a flag off the previous key stays in m_Target.
                                With m_Target
                                    .DATA_NO = clsFK03Ret(0).DATA_NO
                                    If FK01.gkinoSIR_USE_HTUNO = True Then
                                        .HDATA_NO = clsFK03Ret(0).HDATA_NO
                                    End If
                                    If FK01.gkinoSIR_USE_JYUNO = True Then
                                        .JDATA_NO = clsFK03Ret(0).JDATA_NO
                                    End If
                                    .GENKAKE_FL = clsFK03Ret(0).GENKAKE_FL
                                    .TAX_PROC_FL = clsFK03Ret(0).TAX_PROC_FL
                                    .KAKOU_FL = clsFK03Ret(0).KAKOU_FL
                                    .MEMO = clsFK03Ret(0).MEMO
                                End With

                                ' Records whether the slip came from the dialog: True after a
                                ' pick, False after a cancel. The typed-number path through
                                ' Validating leaves it unchanged.
                                m_bAutoDenpyoBox = True

                            Else
                                m_bAutoDenpyoBox = False
                            End If

                        End If

                        '▼モード遷移
                        If Not Trim(txtDenNo.Text) = "" Then
                            ' Reached whenever the box holds a number, whether it was typed,
                            ' validated or picked. An empty box, after a failed lookup or a
                            ' cancel, keeps the form in the first-step mode.
                            If m_Mode = MyMode.Edit_1 Then
                                Call SubModeEdit_2(MyMode.Edit_2)
                            Else
                                Call SubModeEdit_2(MyMode.Delete_2)
                            End If

                        End If

                    ' Outside Edit_1 and Delete_1, Enter only moves focus and the number is not
                    ' resolved here; holding Shift passes False as the third argument of
                    ' SetFocusToNextControl.
                    Case Else

                        e.Handled = True
                        ' ﾌｫｰｶｽ移動
                        Call SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
                        Exit Sub
                End Select

            ' F4 and Space open the dialog in any mode while the box is editable; because
            ' e.Handled is set, a space cannot be typed into an editable txtDenNo.
            Case Keys.F4, Keys.Space

                '■Ｆ４ - スペース

                '　検索
                If Not txtDenNo.ReadOnly Then

                    e.Handled = True
                    nRet = FK03Sir.ShowSansyo(Me, clsFK03Ret, FK03Sir.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse)
                    FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If nRet = 0 Then

                        '▼結果セット
                        txtDenNo.Text = CStr(clsFK03Ret(0).DEN_NO)
                        txtDenNo.Modified = False

                        ' Outside Edit_1 and Delete_1, only the slip number itself is taken from
                        ' the pick; the other boxes and m_Target are left as they were.
                        If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                            Dim stdate As FK03Sir.gtypFK03Sir = clsFK03Ret(0)

                            With stdate
                                '発注No
                                If FK01.gkinoSIR_USE_HTUNO = True Then
                                    txtHtuNo.Text = .HTU_NO
                                    txtHtuNo.Modified = False
                                End If
                                '受注No
                                If FK01.gkinoSIR_USE_JYUNO = True Then
                                    txtJyuNo.Text = .JYU_NO
                                    txtJyuNo.Modified = False
                                End If
                                '仕入先コード
                                txtSirskCd.Text = .SIRSK_CD
                                txtSirskCd.Modified = False
                                '仕入先名
                                txtSirskNm1.Text = .SIRSK_NM1
                                txtSirskNm2.Text = .SIRSK_NM2
                                '消費税計算処理区分
                                SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                            End With

                            stdate = Nothing

                            'in用
                            With m_Target
                                .DATA_NO = clsFK03Ret(0).DATA_NO
                                If FK01.gkinoSIR_USE_HTUNO = True Then
                                    .HDATA_NO = clsFK03Ret(0).HDATA_NO
                                End If
                                If FK01.gkinoSIR_USE_JYUNO = True Then
                                    .JDATA_NO = clsFK03Ret(0).JDATA_NO
                                End If
                                .GENKAKE_FL = clsFK03Ret(0).GENKAKE_FL
                                .TAX_PROC_FL = clsFK03Ret(0).TAX_PROC_FL
                                .KAKOU_FL = clsFK03Ret(0).KAKOU_FL
                                .MEMO = clsFK03Ret(0).MEMO
                            End With
                        End If

                        ' Set after any successful pick, whatever the mode.
                        m_bAutoDenpyoBox = True

                        '表示モード変更
                        If m_Mode = MyMode.Edit_1 Then
                            ' Unlike the Enter path, there is no empty-text check here, because a
                            ' successful pick has just filled the box.
                            Call SubModeEdit_2(MyMode.Edit_2)
                        ElseIf m_Mode = MyMode.Delete_1 Then
                            Call SubModeEdit_2(MyMode.Delete_2)
                        End If
                    Else
                        m_bAutoDenpyoBox = False
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' 伝票番号処理(上号 & VALIDATING)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">処理が実行されたことを通知する場合に指定された破棄ビットは真で、それ以外の場合は偽</param>
    Private Sub txtDenNo_Validating(sender As Object, e As CancelEventArgs) Handles txtDenNo.Validating

        ' sMsg receives the lookup's error text, which is shown below when the return code calls
        ' for a warning.
        Dim sMsg As String = ""
        Dim nFindRet As Integer
        Dim cls_list As New List(Of CLS_D31_Sir.gtypSirHd)

        '入力「有」＆変更「有」
        If txtDenNo.Modified = True Then

            ' Only Edit_1 and Delete_1 query the stored slip; other modes just trim the text.
            Select Case m_Mode
                Case Is = MyMode.Edit_1, MyMode.Delete_1

                    ' m_Joken holds the search conditions; calling Initialize first stops
                    ' conditions from an earlier search from narrowing this one.
                    With m_clsSir.m_Joken

                        If txtDenNo.Text <> "" Then
                            'クラスの初期化
                            .Initialize()
                            ' Setting both ends of the range to the same text makes an
                            ' exact-number match.
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                            ' Newest first: a row with a later DEN_YMD comes before an older one,
                            ' and on equal dates the higher DATA_NO comes first, so index 0 is the
                            ' most recent slip with that number.
                            .OrderBy = "SH.DEN_YMD DESC, SH.DATA_NO DESC"

                            'SELECT
                            nFindRet = m_clsSir.GetDenpyoLst(cls_list, sMsg, True)
                            ' 0 means at least one row was found; any other code falls to the
                            ' clearing branch.
                            If nFindRet = 0 Then

                                ' Stays 0 unless ShowSansyoForDenNo changes it, so a single match
                                ' is used without a dialog.
                                Dim nSIndex As Integer = 0

                                If cls_list.Count > 1 Then
                                    '複数レコードあり
                                    ShowSansyoForDenNo(cls_list, nSIndex)
                                End If

                                '表示
                                With cls_list(nSIndex)

                                    ' Rewrites the box in the stored form of DEN_NO; Modified is
                                    ' cleared once at the end of the handler.
                                    txtDenNo.Text = CStr(.DEN_NO)

                                    '発注No
                                    If FK01.gkinoSIR_USE_HTUNO = True Then
                                        txtHtuNo.Text = .HTU_NO
                                        txtHtuNo.Modified = False
                                    End If
                                    '受注No
                                    If FK01.gkinoSIR_USE_JYUNO = True Then
                                        txtJyuNo.Text = .JYU_NO
                                        txtJyuNo.Modified = False
                                    End If
                                    '仕入先コード
                                    txtSirskCd.Text = .SIRSK_CD
                                    txtSirskCd.Modified = False
                                    '仕入先名
                                    txtSirskNm1.Text = .SIRSK_NM1
                                    txtSirskNm2.Text = .SIRSK_NM2
                                    '消費税計算処理区分
                                    SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)
                                End With

                                ' Mirrors the dialog path in txtDenNo_KeyDown, so a typed number
                                ' and a picked number leave m_Target in the same state.
                                With m_Target
                                    .DATA_NO = cls_list.Item(nSIndex).DATA_NO
                                    If FK01.gkinoSIR_USE_HTUNO = True Then
                                        .HDATA_NO = cls_list.Item(nSIndex).HDATA_NO
                                    End If
                                    If FK01.gkinoSIR_USE_JYUNO = True Then
                                        .JDATA_NO = cls_list.Item(nSIndex).JDATA_NO
                                    End If
                                    .GENKAKE_FL = cls_list.Item(nSIndex).GENKAKE_FL
                                    .TAX_PROC_FL = cls_list.Item(nSIndex).TAX_PROC_FL
                                    .KAKOU_FL = cls_list.Item(nSIndex).KAKOU_FL
                                    .MEMO = cls_list.Item(nSIndex).MEMO
                                End With

                            Else
                                ' A failed lookup clears every header box and m_Target, so data
                                ' from a previously shown slip cannot stay paired with the
                                ' rejected number.
                                txtDenNo.Text = ""
                                txtHtuNo.Text = ""
                                txtHtuNo.Modified = False
                                txtJyuNo.Text = ""
                                txtJyuNo.Modified = False
                                txtSirskCd.Text = ""
                                txtSirskCd.Modified = False
                                txtSirskNm1.Text = ""
                                txtSirskNm2.Text = ""
                                lblZeiKbn.Text = ""

                                m_Target.Initialize()

                                ' Return code 15 clears the fields silently; any other nonzero
                                ' code also shows sMsg as a warning.
                                If Not nFindRet = 15 Then
                                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If

                            End If

                        Else
                            ' An emptied box gets the same clearing as a failed lookup, without
                            ' any query.
                            txtDenNo.Text = ""
                            txtHtuNo.Text = ""
                            txtHtuNo.Modified = False
                            txtJyuNo.Text = ""
                            txtJyuNo.Modified = False
                            txtSirskCd.Text = ""
                            txtSirskCd.Modified = False
                            txtSirskNm1.Text = ""
                            txtSirskNm2.Text = ""
                            lblZeiKbn.Text = ""

                            m_Target.Initialize()

                        End If

                    End With

                ' In other modes the number is kept as typed, minus surrounding spaces.
                Case Else
                    txtDenNo.Text = txtDenNo.Text.Trim()

            End Select

            ' 値が入ったものとして取り扱う
            txtDenNo.Modified = False

        End If

    End Sub

#End Region

#Region "発注№処理"

    ''' <summary>
    ''' 発注№関連(KEY_DOWN)
    ''' -List use-
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.Windows.Forms.KeyEventArgs"/> </param>
    Private Sub txtHtuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtHtuNo.KeyDown

        '（各社固有処理）
        Dim clsFK03Ret As New List(Of gtypFK03Htu)
        ' Holds the lookup dialog's return code; 0 means a row was chosen.
        Dim nRet As Integer

        Select Case e.KeyCode
                '■エンター
            Case Keys.Enter

                ' Outside Add_1, Enter only moves focus; the order number is neither resolved nor
                ' used to fill other boxes.
                If Not Me.m_Mode = MyMode.Add_1 Then
                    '追加モードではない場合
                    e.Handled = True
                    Call SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
                    Exit Sub
                End If

                ' Resolves a typed number first, so the empty check below sees the result of the
                ' lookup.
                txtHtuNo_Validating(sender, Nothing)

                '発注№未入力時
                If gkinoSIR_HISSU_HTUNO Then
                    ' The dialog opens on Enter only when gkinoSIR_HISSU_HTUNO is on and the box
                    ' is still empty; otherwise an empty box falls through to the plain focus move
                    ' at the end.
                    If Trim(txtHtuNo.Text) = "" Then

                        ' Because e.Handled is set here, a cancelled dialog leaves the box empty
                        ' with no mode change and no focus move, so the cursor stays in txtHtuNo.
                        e.Handled = True

                        '検索を行う
                        nRet = FK03Htu.ShowSansyo(Me, clsFK03Ret, FK03Htu.genmFK03InitialCond_NyuukaFl.Mi, 132,
                                                False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HtuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuDsp),
                                                FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse)
                        ' Runs right after the dialog closes, whether or not a row was chosen.
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        If nRet = 0 Then
                            '検索成功時

                            '○ 取得値のセット
                            With clsFK03Ret(0)
                                ' 発注№
                                txtHtuNo.Text = .HTU_NO
                                txtHtuNo.Modified = False

                                ' 受注№
                                If gkinoSIR_USE_JYUNO = True Then
                                    ' The guard stops txtJyuNo_TextChanged from toggling
                                    ' txtHtuNo.ReadOnly while the order's own JYU_NO is written;
                                    ' it is released only after ReadOnly has been set.
                                    m_bEventPass = True
                                    txtJyuNo.Text = .JYU_NO
                                    txtJyuNo.Modified = False
                                    txtJyuNo.ReadOnly = True                    '取得するため編集不可制御を行う
                                    m_bEventPass = False
                                End If

                                ' 仕入先コード
                                txtSirskCd.Text = .SIRSK_CD
                                txtSirskCd.Modified = False
                                ' The supplier comes from the chosen order, so the box is locked;
                                ' txtHtuNo_TextChanged unlocks it again when txtHtuNo is emptied
                                ' with the mandatory flag off.
                                txtSirskCd.ReadOnly = True                      '取得するため編集不可制御を行う

                                ' 仕入先名
                                txtSirskNm1.Text = .SIRSK_NM1
                                txtSirskNm2.Text = .SIRSK_NM2

                                '   消費税計算処理
                                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                            End With

                            'in用
                            With m_Target
                                ' DATA_NO and MEMO are not touched on this path; only the
                                ' order-derived keys and flags are replaced.
                                .HDATA_NO = clsFK03Ret(0).HDATA_NO
                                If gkinoSIR_USE_JYUNO = True Then
                                    .JDATA_NO = clsFK03Ret(0).JDATA_NO
                                End If
                                .GENKAKE_FL = clsFK03Ret(0).GENKAKE_FL
                                .TAX_PROC_FL = clsFK03Ret(0).TAX_PROC_FL
                                .KAKOU_FL = clsFK03Ret(0).KAKOU_FL
                            End With
                        End If


                    End If
                End If
                'ENTERキー操作によるFocus移動

                '発注№入力あり
                If Not Trim(txtHtuNo.Text) = "" Then
                    ' A non-empty number, whether typed, validated or picked, advances through
                    ' SubModeAdd_2 instead of moving focus.
                    e.Handled = True
                    SubModeAdd_2()
                End If

                'Focus移動
                If Not e.Handled Then
                    ' Fallback for an empty box with nothing picked, such as when
                    ' gkinoSIR_HISSU_HTUNO is off.
                    e.Handled = True
                    Call SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
                End If

            ' F4 and Space work in any mode while the box is editable; a successful pick calls
            ' SubModeAdd_2 without checking m_Mode.
            Case Keys.F4, Keys.Space
                '■Ｆ４ - スペース

                If Not txtHtuNo.ReadOnly Then
                    ' Swallowing the key also means a space cannot be typed into an editable
                    ' txtHtuNo.
                    e.Handled = True

                    '検索を行う
                    nRet = FK03Htu.ShowSansyo(Me, clsFK03Ret, FK03Htu.genmFK03InitialCond_NyuukaFl.Mi, 132,
                                            False, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HtuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuDsp),
                                            FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse)
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    If nRet = 0 Then
                        '検索成功時

                        '○ 取得値のセット
                        With clsFK03Ret(0)
                            ' 発注№
                            txtHtuNo.Text = .HTU_NO
                            txtHtuNo.Modified = False

                            ' 受注№
                            If gkinoSIR_USE_JYUNO = True Then
                                ' Same guard as in the Enter path, so locking txtJyuNo does not in
                                ' turn unlock or lock txtHtuNo.
                                m_bEventPass = True
                                txtJyuNo.Text = .JYU_NO
                                txtJyuNo.Modified = False
                                txtJyuNo.ReadOnly = True                    '取得するため編集不可制御を行う
                                m_bEventPass = False
                            End If

                            ' 仕入先コード
                            txtSirskCd.Text = .SIRSK_CD
                            txtSirskCd.Modified = False
                            txtSirskCd.ReadOnly = True                      '取得するため編集不可制御を行う

                            ' 仕入先名
                            txtSirskNm1.Text = .SIRSK_NM1
                            txtSirskNm2.Text = .SIRSK_NM2

                            '   消費税計算処理
                            Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                        End With

                        'in用
                        With m_Target
                            .HDATA_NO = clsFK03Ret(0).HDATA_NO
                            If gkinoSIR_USE_JYUNO = True Then
                                .JDATA_NO = clsFK03Ret(0).JDATA_NO
                            End If
                            .GENKAKE_FL = clsFK03Ret(0).GENKAKE_FL
                            .TAX_PROC_FL = clsFK03Ret(0).TAX_PROC_FL
                            .KAKOU_FL = clsFK03Ret(0).KAKOU_FL
                        End With

                        ' Unlike the Enter path, the mode change here does not depend on a text
                        ' check.
                        Call SubModeAdd_2()
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' 発注№関連(CHANGED)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.EventArgs"/> </param>
    Private Sub txtHtuNo_TextChanged(sender As Object, e As EventArgs) Handles txtHtuNo.TextChanged

        ' Skipped while another handler is writing boxes programmatically under m_bEventPass.
        If Not m_bEventPass Then    'イベントパス
            If m_Mode = MyMode.Add_1 Then
                ' With gkinoSIR_HISSU_HTUNO on, typing here never changes the lock state of the
                ' dependent boxes.
                If Not gkinoSIR_HISSU_HTUNO Then    '発注№必須フラグOFF
                    ' The flag stays True during the toggle and is released at the end, so
                    ' anything reading m_bEventPass in the meantime sees True.
                    m_bEventPass = True
                    ' Whitespace counts as empty because of Trim. Example: typing "A" into an
                    ' empty box locks txtJyuNo (when used) and txtSirskCd; deleting it again
                    ' unlocks both.
                    If Trim(txtHtuNo.Text) = "" Then    'Null時（受注NO & 仕入先コードの編集許可）

                        '受注№使用 & OFF または 未使用
                        If gkinoSIR_USE_JYUNO = True Then
                            txtJyuNo.ReadOnly = False
                        End If

                        txtSirskCd.ReadOnly = False
                    Else                                'Not Null時(受注№ & 仕入先コードの編集を不可制御)

                        '受注№使用
                        If gkinoSIR_USE_JYUNO = True Then
                            txtJyuNo.ReadOnly = True
                        End If

                        txtSirskCd.ReadOnly = True
                    End If
                    m_bEventPass = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' 発注№関連(VALIDATING)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">処理が実行されたことを通知する場合に指定された破棄ビットは真で、それ以外の場合は偽</param>
    Private Sub txtHtuNo_Validating(sender As Object, e As CancelEventArgs) Handles txtHtuNo.Validating

        Dim sMsg As String = ""
        Dim nFindRet As Integer
        Dim cls_list As New List(Of CLS_D21_Htu.gtypHtuHd)

        ' Acts only on a changed value; unchanged text is not re-queried.
        If txtHtuNo.Modified = True Then
            ' Outside Add_1 the number is not looked up, but Modified is still cleared below.
            If m_Mode = MyMode.Add_1 Then
                With m_clsHtu.m_Joken

                    '発注№入力時
                    If Not txtHtuNo.Text = "" Then
                        'クラスの初期化
                        .Initialize()
                        ' Exact-number match as in the slip search, with the extra HtuState = 1
                        ' condition that the slip search does not have.
                        .HtuNo_Fr = txtHtuNo.Text
                        .HtuNo_To = txtHtuNo.Text
                        .HtuState = 1
                        ' Newest first by DEN_YMD and then HDATA_NO, so index 0 is the most recent
                        ' order with that number.
                        .OrderBy = "HH.DEN_YMD DESC, HH.HDATA_NO DESC"
                        nFindRet = m_clsHtu.GetDenpyoLst(cls_list, sMsg, True)
                        Select Case nFindRet
                            Case Is = 0

                                Dim nSIndex As Integer = 0

                                ' nSIndex stays 0 unless ShowSansyoForHtuNo changes it.
                                If cls_list.Count > 1 Then
                                    '複数レコードの場合、一覧から選択
                                    ShowSansyoForHtuNo(cls_list, nSIndex)
                                End If

                                '○ 取得値のセット
                                With cls_list(nSIndex)
                                    ' 発注№
                                    txtHtuNo.Text = .HTU_NO

                                    ' 受注№
                                    If gkinoSIR_USE_JYUNO = True Then
                                        ' Writing txtHtuNo.Text above raises txtHtuNo_TextChanged
                                        ' when the text differs, which in Add_1 with the mandatory
                                        ' flag off locks the supplier box. The txtJyuNo write is
                                        ' guarded so txtJyuNo_TextChanged leaves txtHtuNo.ReadOnly
                                        ' alone.
                                        m_bEventPass = True
                                        txtJyuNo.Text = .JYU_NO
                                        txtJyuNo.Modified = False
                                        txtJyuNo.ReadOnly = True                    '取得するため編集不可制御を行う
                                        m_bEventPass = False
                                    End If

                                    ' 仕入先コード
                                    txtSirskCd.Text = .SIRSK_CD
                                    txtSirskCd.Modified = False

                                    ' 仕入先名
                                    txtSirskNm1.Text = .SIRSK_NM1
                                    txtSirskNm2.Text = .SIRSK_NM2

                                    '   消費税計算処理
                                    Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                                End With


                                ' Only the order-derived keys and flags are replaced; DATA_NO and
                                ' MEMO keep their current values.
                                With m_Target
                                    .HDATA_NO = cls_list.Item(nSIndex).HDATA_NO
                                    If gkinoSIR_USE_JYUNO = True Then
                                        .JDATA_NO = cls_list.Item(nSIndex).JDATA_NO
                                    End If
                                    .GENKAKE_FL = cls_list.Item(nSIndex).GENKAKE_FL
                                    .TAX_PROC_FL = cls_list.Item(nSIndex).TAX_PROC_FL
                                    .KAKOU_FL = cls_list.Item(nSIndex).KAKOU_FL
                                End With
                            ' Any nonzero return clears the order-derived fields and m_Target.
                            Case Else
                                '該当データ無しの場合、クリア【警告有り】
                                txtHtuNo.Text = ""
                                ' Clearing txtHtuNo just above is not guarded, so with the
                                ' mandatory flag off its TextChanged handler unlocks txtJyuNo and
                                ' txtSirskCd; only the txtJyuNo write is kept from toggling
                                ' txtHtuNo.ReadOnly.
                                m_bEventPass = True
                                txtJyuNo.Text = ""
                                m_bEventPass = False
                                txtSirskCd.Text = ""
                                txtSirskCd.Modified = False
                                txtSirskNm1.Text = ""
                                txtSirskNm2.Text = ""
                                lblZeiKbn.Text = ""

                                ' The whole of m_Target is reset here, unlike the empty-input
                                ' branch, which zeroes only two keys.
                                m_Target.Initialize()

                                ' As in the other lookups, return code 15 clears the fields
                                ' without a warning.
                                If Not nFindRet = 15 Then
                                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If

                        End Select

                    Else
                        'Null入力時
                        txtHtuNo.Text = ""
                        ' Emptying the box clears txtJyuNo under the guard and zeroes the two
                        ' order keys; the supplier boxes and the other m_Target fields keep their
                        ' values.
                        m_bEventPass = True
                        txtJyuNo.Text = ""
                        m_bEventPass = False

                        'In用
                        With m_Target
                            .HDATA_NO = 0
                            .JDATA_NO = 0
                        End With
                    End If
                End With
            End If

            ' Cleared in every mode, so the same text is not validated again on the next focus
            ' change.
            txtHtuNo.Modified = False
        End If

    End Sub
#End Region

#Region "受注№処理"
    ''' <summary>
    ''' 受注№処理(KEY_DOWN)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.Windows.Forms.KeyEventArgs"/> </param>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJyuNo.KeyDown


        ' Result list for OrderLookup.ShowSansyo; element 0 is read only after a 0 return.
        Dim clsFK03Ret As New List(Of OrderRecord)
        Dim nRet As Integer

        Select Case e.KeyCode

            ' Enter here only moves focus; unlike the other boxes it neither calls Validating nor
            ' changes the mode, so a typed number is resolved when Validating fires as focus
            ' leaves.
            Case Keys.Enter

                '■エンター

                'ENTERキー操作によるFocus移動

                e.Handled = True
                Call SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

            ' Works in any mode while the box is editable.
            Case Keys.F4, Keys.Space

                '■Ｆ４ - スペース

                If Not txtJyuNo.ReadOnly Then

                    ' Swallowing the key also means a space cannot be typed into an editable
                    ' txtJyuNo.
                    e.Handled = True

                    '検索を行う
                    nRet = OrderLookup.ShowSansyo(Me, clsFK03Ret,
                                            OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                                            False,
                                            FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp),
                                            OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse,
                                            False)
                    ' Runs after the dialog closes, whether or not a row was chosen.
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")

                    ' Only the number and JDATA_NO are taken; the supplier, tax flags and txtHtuNo
                    ' are left as they are.
                    If nRet = 0 Then

                        '検索成功時

                        '取得値のセット
                        With clsFK03Ret(0)
                            ' 受注№
                            txtJyuNo.Text = .JYU_NO
                            ' Clearing Modified keeps txtJyuNo_Validating from querying the picked
                            ' number again; the unguarded text change above lets
                            ' txtJyuNo_TextChanged lock txtHtuNo in Add_1.
                            txtJyuNo.Modified = False
                        End With

                        ' Read from the list again rather than inside the With block; the value is
                        ' the same element 0.
                        m_Target.JDATA_NO = clsFK03Ret(0).JDATA_NO

                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' 受注№処理(CHANGED)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.EventArgs"/> </param>
    Private Sub txtJyuNo_TextChanged(sender As Object, e As EventArgs) Handles txtJyuNo.TextChanged
        ' Skipped while another handler writes txtJyuNo programmatically, so filling txtJyuNo from
        ' an order does not lock txtHtuNo.
        If Not m_bEventPass Then

            'Null時発注№を編集可制御
            If m_Mode = MyMode.Add_1 AndAlso gkinoSIR_USE_HTUNO = True Then
                ' Example: in Add_1 with gkinoSIR_USE_HTUNO on, typing "5" locks txtHtuNo, and
                ' clearing the box, or leaving only spaces, unlocks it.
                If Trim(txtJyuNo.Text) = "" Then
                    txtHtuNo.ReadOnly = False
                Else
                    txtHtuNo.ReadOnly = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 受注№処理(VALIDATING)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">処理が実行されたことを通知する場合に指定された破棄ビットは真で、それ以外の場合は偽</param>
    Private Sub txtJyuNo_Validating(sender As Object, e As CancelEventArgs) Handles txtJyuNo.Validating
        Dim sMsg As String = ""
        Dim nFindRet As Integer
        Dim cls_list As New List(Of CLS_D06_Jyu.gtypJyuHd)

        ' Acts only on a changed value.
        If txtJyuNo.Modified = True Then
            ' Outside Add_1 no lookup is done, but Modified is still cleared below.
            If m_Mode = MyMode.Add_1 Then

                With m_clsJyu.m_Joken

                    '受注№入力時
                    If Not txtJyuNo.Text = "" Then
                        'クラスの初期化
                        .Initialize()
                        ' Both ends equal give an exact-number match; unlike the order search, no
                        ' state condition is added.
                        .JyuNo_Fr = txtJyuNo.Text
                        .JyuNo_To = txtJyuNo.Text

                        ' Newest first by DEN_YMD and then JDATA_NO, so index 0 is the most recent
                        ' match.
                        .OrderBy = "JH.DEN_YMD DESC, JH.JDATA_NO DESC"
                        nFindRet = m_clsJyu.GetDenpyoLst(cls_list, sMsg, True)

                        Select Case nFindRet
                            Case Is = 0

                                Dim nSIndex As Integer = 0

                                ' nSIndex stays 0 unless ShowSansyoForJyuNo changes it.
                                If cls_list.Count > 1 Then
                                    '複数レコードの場合、一覧から選択
                                    ShowSansyoForJyuNo(cls_list, nSIndex)
                                End If

                                '取得値のセット
                                With cls_list(nSIndex)
                                    ' 受注№
                                    txtJyuNo.Text = .JYU_NO
                                End With

                                ' Only JDATA_NO in m_Target changes; the other keys and flags stay
                                ' as they were.
                                m_Target.JDATA_NO = cls_list.Item(nSIndex).JDATA_NO

                            ' Any nonzero return empties the box and zeroes JDATA_NO.
                            Case Else
                                '該当データなしの場合、クリア【警告有り】
                                txtJyuNo.Text = ""
                                ' Zero marks the link as unset, the same value the empty-input
                                ' branch uses.
                                m_Target.JDATA_NO = 0

                                ' Return code 15 clears silently; other codes also show sMsg as a
                                ' warning.
                                If Not nFindRet = 15 Then
                                    MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End If

                        End Select
                    Else
                        'Null入力時

                        txtJyuNo.Text = ""
                        ' An emptied box unlinks only JDATA_NO.
                        m_Target.JDATA_NO = 0

                    End If

                End With
            End If

            ' Cleared in every mode so the same text is not looked up again.
            txtJyuNo.Modified = False
        End If
    End Sub
#End Region

#Region "仕入先処理"
    ''' <summary>
    ''' 仕入先処理(KEY_DOWN)
    ''' </summary>
    ''' <param name="sender">発生したイベントの発生元</param>
    ''' <param name="e">イベント発生時の状態が格納されている<see cref="System.Windows.Forms.KeyEventArgs"/> </param>
    Private Sub txtSirskCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSirskCd.KeyDown
        '原価掛け
        Dim PriorCd As String       '*****原価掛け呼び込みテスト 2015/01/06

        '=====================================================================
        PriorCd = txtSirskCd.Text

        'KeyDown
        Select Case e.KeyCode
            ' Enter behaves differently in Add_1 and Edit_2; in other modes it does nothing here
            ' and e.Handled stays False.
            Case Keys.Enter
                '■ＥＮＴＥＲ（エンター）

                If Me.m_Mode = MyMode.Add_1 Then
                    ' A locked box, for example one filled from an order, skips the Add_1 handling
                    ' entirely.
                    If Not Me.txtSirskCd.ReadOnly Then

                        ' The box's text at key-down is captured in PriorCd before
                        ' txtSirskCd_Validating may change it; that earlier value is what goes
                        ' into gusrFK02_SirskCdTop before the search.
                        e.Handled = True
                        txtSirskCd_Validating(sender, Nothing)

                        '仕入先コード未入力時
                        If Trim(txtSirskCd.Text) = "" Then
                            '(検索を行う)
                            gusrFK02_SirskCdTop = PriorCd           '******原価掛け呼び込み 2015/01/06
                            ' A return of 0 lets the code continue to GetSirskStruct; any other
                            ' value leaves through Exit Sub with e.Handled already True, so focus
                            ' stays in the box.
                            If FK02.FK02_Search_Sirsk(txtSirskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then

                            Else
                                Exit Sub                                                        '検索以外の処理も入るため
                            End If

                            ' On 0 the supplier is read from m_Sirsk; on any other value nothing
                            ' is copied and, after Exit Sub below, the mode does not change.
                            If GetSirskStruct(gusrFK02_Sirsk.SIRSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then

                                '○ 取得値のセット
                                With m_Sirsk
                                    '仕入先コード
                                    txtSirskCd.Text = .CD
                                    ' Modified is cleared so the next Validating pass does not
                                    ' re-check the supplier just chosen.
                                    txtSirskCd.Modified = False
                                    '仕入先名
                                    txtSirskNm1.Text = .NM1.Trim
                                    txtSirskNm2.Text = .NM2.Trim

                                    '消費税計算処理区分
                                    Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                                End With

                                '--->v1.0.0.1 ADD 原価掛
                                With m_Target
                                    ' Only the two tax-related flags in m_Target come from the
                                    ' supplier; the order keys are untouched.
                                    .GENKAKE_FL = m_Sirsk.GENKAKE_FL
                                    .TAX_PROC_FL = m_Sirsk.TAX_PROC_FL
                                End With


                                Call SubModeAdd_2()

                            End If

                            ' Leaving here keeps the Edit_2 block below from running on the
                            ' empty-box path; a non-empty box instead goes straight to
                            ' SubModeAdd_2.
                            Exit Sub
                        Else
                            '仕入先コード入力時
                            Call SubModeAdd_2()
                        End If

                    End If

                End If

                ' Edit_2 handling is a separate If, not an ElseIf, so it runs whenever m_Mode is
                ' Edit_2 at this point.
                If Me.m_Mode = MyMode.Edit_2 Then
                    If Not Me.txtSirskCd.ReadOnly Then
                        e.Handled = True
                        '変更
                        txtSirskCd.Modified = True
                        ' Modified is forced True so the Validating handler treats the current
                        ' text as changed even if the user did not edit it; sender is passed as
                        ' Nothing.
                        txtSirskCd_Validating(Nothing, Nothing)
                        ' After validation, Enter moves focus as usual; Shift reverses the third
                        ' argument.
                        Call SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)
                    End If

                End If

            ' F4 and Space open the supplier search in any mode while the box is editable; unlike
            ' Enter, a successful pick does not call SubModeAdd_2.
            Case Keys.F4, Keys.Space
                '■Ｆ４ - スペース

                If Not Me.txtSirskCd.ReadOnly Then
                    ' Swallowing the key also means a space cannot be typed into an editable
                    ' txtSirskCd.
                    e.Handled = True
                    gusrFK02_SirskCdTop = PriorCd           '******原価掛け呼び込み 2015/01/06

                    ' The current text is passed to FK02_Search_Sirsk, and a 0 return leads to
                    ' GetSirskStruct with the code held in gusrFK02_Sirsk.
                    If FK02.FK02_Search_Sirsk(txtSirskCd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                        If GetSirskStruct(gusrFK02_Sirsk.SIRSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) = 0 Then

                            '○ 取得値のセット
                            With m_Sirsk
                                '仕入先コード
                                txtSirskCd.Text = .CD
                                ' Clearing Modified stops the Validating handler from treating the
                                ' picked code as a fresh edit.
                                txtSirskCd.Modified = False
                                '仕入先名
                                txtSirskNm1.Text = .NM1.Trim
                                txtSirskNm2.Text = .NM2.Trim

                                '消費税計算処理区分
                                Call SetZeiKbnText(.GENKAKE_FL, .TAX_PROC_FL)

                            End With

                            '--->v1.0.0.1 ADD 原価掛
                            With m_Target
                                ' Same two flags as the Enter path, so both ways of choosing a
                                ' supplier leave m_Target alike.
                                .GENKAKE_FL = m_Sirsk.GENKAKE_FL
                                .TAX_PROC_FL = m_Sirsk.TAX_PROC_FL
                            End With
                        End If
                    End If

                End If


        End Select

    End Sub

#End Region


End Class
