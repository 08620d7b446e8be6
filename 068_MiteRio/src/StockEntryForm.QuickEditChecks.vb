' Loads a stock slip into edit mode, steps a second-stage mode back to its first stage, clears the
' entry state, and checks the header before a new slip is added. SubModeQuickEdit_2 first resets
' the form through HensuuClear_On_DataInput. It then switches to Edit_1, runs the edit check, and
' fills the header, slip-category list, column headers and grid from m_NskNew before it moves to
' Edit_2. Each routine catches its own exceptions into a message string. In its Finally block,
' each routine restores focus and then shows that string. Mode goes through SubChangeMode, and the
' grid permissions live in m_GamenKyoka, which both HensuuClear_On_DataInput and
' SubModeQuickEdit_2 change.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports FK02
Imports FK07
Imports FarPoint.Win.Spread


Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '==========================================
    '   2.定数宣言
    '==========================================
    '--- １．固有の定数 ---

    '==========================================
    '   4.変数宣言
    '==========================================

#Region "処理モード入れ替え"


    ''' <summary>
    ''' Loads slip PI_DataNo for editing. An early exit after the check or the grid load leaves the
    ''' form in Edit_1, because only the last step moves it to Edit_2.
    ''' </summary>
    Private Sub SubModeQuickEdit_2(ByVal PI_DataNo As Integer)
        Dim nRtn As Integer
        Dim strErrMsg As String = ""
        Dim ctlFocus As Control = Nothing

        Try
            ' Disabling the form blocks input while controls are refilled. Finally always
            ' re-enables it, including on every Exit Sub.
            Me.Enabled = False

            '---------------------------------------
            '①単項目と表示クリア
            '---------------------------------------
            HensuuClear_On_DataInput()
            ' HensuuClear_On_DataInput resets m_NskNew but not m_NskOld, so the old copy is reset
            ' here.
            m_NskOld.Initialize()

            ' Items 0 and 5 are shown in edit mode. ErrCheck_Add_1 refuses index 0 for new slips,
            ' and the branches below treat index 5 as the unspecified category.
            With cboSyoriKbn
                .Items(0).Visible = True
                .Items(5).Visible = True
            End With

            ' The mode is set to Edit_1 before loading, so any failure below leaves the form at
            ' the slip-selection stage.
            SubChangeMode(MyMode.Edit_1)

            ' The target number is stored before ErrCheck_Edit_1 runs, so it is in place when the
            ' check executes.
            m_Target.DATA_NO = PI_DataNo

            '---------------------------------------
            '②前処理
            '---------------------------------------
            If m_Kengen.Edit = False Then
                ' Without edit rights, all four grid permissions are turned off, which makes the
                ' grid view-only. m_GamenKyoka was just reinitialized by HensuuClear_On_DataInput.
                With m_GamenKyoka
                    .EditValue = False
                    .RowAdd = False
                    .RowDel = False
                    .RowMov = False
                End With
            End If

            ' A non-Ok result exits with ctlFocus and strErrMsg as the check left them, and
            ' Finally then uses both.
            nRtn = ErrCheck_Edit_1(ctlFocus, strErrMsg, True)
            If nRtn <> Com01Def.Com01Err.Ok Then Exit Sub

            ' Even with edit rights, index 5 blocks adding and moving rows. Value editing and row
            ' deletion keep the settings made above.
            If m_Kengen.Edit And cboSyoriKbn.SelectedIndex = 5 Then
                With m_GamenKyoka
                    .RowAdd = False
                    .RowMov = False
                End With
            End If

            ' Header values come from m_NskNew after the check succeeded. Each Modified = False
            ' marks a loaded value as not typed by the user.
            With m_NskNew
                txtDenYmd.Text = .DEN_YMD
                txtDenYmd.Modified = False

                If cboSyoriKbn.SelectedIndex = 5 Then
                    txtDenYmd.ReadOnly = True
                Else
                    txtDenYmd.ReadOnly = False
                End If

                ' The person in charge is copied from the slip into m_Tanto. The business code is
                ' also kept in m_PreVal as the previous value.
                With m_Tanto
                    .TAN_CD = m_NskNew.TAN_CD
                    .TAN_RM = m_NskNew.TAN_RM
                    .BUKA_CD = m_NskNew.BUKA_CD
                    .JIGYOU_CD = m_NskNew.JIGYOU_CD
                    .JIGYOU_RM = m_NskNew.JIGYOU_RM
                End With

                With m_Tanto
                    txtTanCd.Text = .TAN_CD.Trim
                    txtTanCd.Modified = False
                    lblTanRm.Text = .TAN_RM.Trim
                    JigyouRemarkLabel.Text = .JIGYOU_RM
                    m_PreVal.JigyouCd = .JIGYOU_CD
                End With

                ' Remark code and names are filled from the slip only when the remark option is
                ' on; otherwise all three boxes are cleared.
                If gkinoNYUSYUKO_USE_TEKIYOU Then
                    '摘要使用
                    txtTekiCd.Text = .TEKI_CD                       '摘要コード
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = .TEKI_NM1                     '摘要名１
                    txtTekiNm2.Text = .TEKI_NM2                     '摘要名２
                Else
                    '摘要未使用
                    txtTekiCd.Text = ""                       '摘要コード
                    txtTekiCd.Modified = False
                    txtTekiNm1.Text = ""                     '摘要名１
                    txtTekiNm2.Text = ""                       '摘要名２
                End If

                '伝区リストデータ取得
                If cboSyoriKbn.SelectedIndex = 5 Then
                    '処理区分＝「指定なし」の場合、帳簿有のみ
                    nRtn = FK07_SetDenkuLst("7", m_Denku, Me.cboEditor_Denku, strErrMsg, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "'))", False)
                ElseIf cboSyoriKbn.SelectedIndex = 4 Then
                    '処理区分＝「入出庫」の場合、帳簿有のみ
                    nRtn = FK07_SetDenkuLst("7", m_Denku, Me.cboEditor_Denku, strErrMsg, 1, "(C06.DENKU_CD IN ('711','712', '790'))", False)
                    ' For index 4, the list holds codes 711, 712 and 790, and the initial
                    ' slip-category index points to 711. The other indexes use the selected item's
                    ' Tag, plus 790 except for index 5.
                    If nRtn < 0 Then Exit Sub
                    '初期表示伝区コードセット
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_Denku, "711")
                Else
                    '処理区分＝「入庫」or「出庫」の場合、帳簿有＋該当出入庫伝区
                    nRtn = FK07_SetDenkuLst("7", m_Denku, Me.cboEditor_Denku, strErrMsg, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "', '790'))", False)
                    If nRtn < 0 Then Exit Sub
                    '初期表示伝区コードセット
                    m_nInitDenkuIdx = FK07_GetDenkuIdx(m_Denku, CStr(Me.cboSyoriKbn.SelectedItem.Tag))
                End If

                ' The index-5 branch has no check of its own, so this test covers its lookup
                ' failure. m_nInitDenkuIdx is not updated for index 5.
                If nRtn < 0 Then                            '伝区マスタ読込エラー
                    Exit Sub
                End If

                ' Fld(15) gives the header row (Dan) and column (Retu) of the quantity column. Its
                ' caption is chosen by index: 1 receipt, 2 shipment, 3 combined, 5 difference, and
                ' any other index, including 4, gets the plain caption.
                With m_SpdInfo.Fld(15)
                    Select Case Me.cboSyoriKbn.SelectedIndex
                        Case 3
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入出庫員数"
                        Case 1
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入庫員数"
                        Case 2
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "出庫員数"
                        Case 5
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "差異(出庫)員数"
                        Case Else
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "員数"
                    End Select

                    'ロット内容設定
                    If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then                                                                                                 'ロット管理利用ありの場合、ロット内容表示
                        ' The lot column (Fld(2)) is shown only when lot management is set to
                        ' Need.
                        spd1_Main.Columns(Me.m_SpdInfo.Fld(2).Retu).Visible = True
                    Else
                        spd1_Main.Columns(Me.m_SpdInfo.Fld(2).Retu).Visible = False
                    End If

                    '伝区内容設定
                    If cboSyoriKbn.SelectedIndex = 4 Then                                                                                                 '処理区分＝「入出庫」の場合、伝区NO表示
                        ' The slip-category column (Fld(12)) is shown only for index 4.
                        spd1_Main.Columns(Me.m_SpdInfo.Fld(12).Retu).Visible = True
                    Else
                        spd1_Main.Columns(Me.m_SpdInfo.Fld(12).Retu).Visible = False
                    End If

                    '受注項目設定
                    If gkinoNYUSYUKO_USE_JYUNOMEISAI = True AndAlso (cboSyoriKbn.SelectedIndex = 2 Or cboSyoriKbn.SelectedIndex = 4) Then
                        '処理区分＝「出庫」or「入出庫」の場合
                        With m_SpdInfo.Fld(24)
                            ' The order number and order line headers are captioned only when the
                            ' order-detail option is on and the index is 2 or 4. Otherwise both
                            ' headers are blanked.
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注No"
                        End With
                        With m_SpdInfo.Fld(25)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注行No"
                        End With
                    Else
                        '上記以外
                        With m_SpdInfo.Fld(24)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                        End With
                        With m_SpdInfo.Fld(25)
                            spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                        End With
                    End If
                End With
            End With

            '---------------------------------------
            '③スプレッドデータセット
            '---------------------------------------
            nRtn = SetSpdFromList(m_NskNew.Bd, strErrMsg)
            ' Grid rows come from the slip's detail list m_NskNew.Bd. On failure, the totals and
            ' the switch to Edit_2 are skipped.
            If nRtn <> Com01Def.Com01Err.Ok Then Exit Sub

            '入出庫伝区の場合、入庫出庫の員数、重量を合計項目に追加
            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                ' Index 4 relabels the first total pair as receipt totals and shows a second pair
                ' for shipment totals. Every other index hides the second pair.
                Me.lblSurSum_Title.Text = "入庫合計員数"
                Me.lblJurSum_Title.Text = "入庫合計重量"
                Me.lblSurSum2_Title.Visible = True
                Me.lblSurSum2_Title.Text = "出庫合計員数"
                Me.lblSurSum2.Visible = True

                Me.lblJurSum2_Title.Visible = True
                Me.lblJurSum2_Title.Text = "出庫合計重量"
                Me.lblJurSum2.Visible = True


            Else
                Me.lblSurSum_Title.Text = "合計員数"
                Me.lblJurSum_Title.Text = "合計重量"
                Me.lblSurSum2_Title.Visible = False
                Me.lblSurSum2.Visible = False

                Me.lblJurSum2_Title.Visible = False
                Me.lblJurSum2.Visible = False
            End If

            ' Totals are recalculated only after the grid rows and the total labels are in place.
            RefreshTotal(-1)

            '---------------------------------------
            '④後処理
            '---------------------------------------
            SubChangeMode(MyMode.Edit_2)
        Catch ex As Exception
            ' Frame 0 of a new stack trace is the running method, so the message ends with this
            ' class and method name.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & .GetMethod().ReflectedType.ToString & vbNewLine _
                            & .GetMethod().Name
            End With
        Finally
            Me.Enabled = True
            ' The form is shown again before focus moves, so that Focus lands on a visible
            ' control.
            MyBase.Show()

            ' Focus errors are swallowed so that the error message below is still displayed.
            Try
                ' The control named by the check gets focus if it is enabled; otherwise focus goes
                ' to the next control in HeaderPanel.
                If (ctlFocus IsNot Nothing) AndAlso ctlFocus.Enabled Then
                    ctlFocus.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one stage: Add_2 to Add_1, Edit_2 to Edit_1, and Delete_2 to Delete_1. Any other
    ''' mode changes nothing. When btnF5 is enabled, Add_2 and Edit_2 first ask to discard the
    ''' input, and a No exits with the mode unchanged.
    ''' </summary>
    Private Sub SubModeInit()
        Dim strErrMsg As String = ""
        Dim ctlFocus As Control = Nothing

        Try
            Select Case m_Mode
                Case MyMode.Add_2   '追加入力時（員数選択・一覧入力可能）からの新規作成（処理区分等選択・貼付・指定倉庫一覧入力）前ならば、指定倉庫一覧入力へ（貼付・処理区分等選択可能）
                    If btnF5.Enabled Then
                        If MessageBox.Show("入力内容を破棄し、倉庫指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                    End If
                    SubChangeMode(MyMode.Add_1)

                    '採番方法により、フォーカスを移動
                    If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                        ctlFocus = txtDenNo
                    Else
                        ctlFocus = cboSyoriKbn
                    End If

                Case MyMode.Edit_2  '修正入力時（一覧貼付・入力可能）からの新規作成（処理区分・指定倉庫一覧入力、貼付・員数選択可）前ならば、修正入力可能へ
                    If btnF5.Enabled Then
                        If MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                    End If
                    SubChangeMode(MyMode.Edit_1)

                    ctlFocus = txtDenNo

                    ' When m_bAutoDenpyoBox is set, the F4 key handler of txtDenNo is invoked
                    ' directly, as if F4 had been pressed there.
                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

                Case MyMode.Delete_2
                    SubChangeMode(MyMode.Delete_1)

                    ctlFocus = txtDenNo

                    ' Delete_2 returns to Delete_1 without a confirmation, and it repeats the same
                    ' automatic F4 step.
                    If m_bAutoDenpyoBox Then
                        txtDenNo_KeyDown(txtDenNo, New KeyEventArgs(Keys.F4))
                    End If

            End Select
        Catch ex As Exception
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & .GetMethod().ReflectedType.ToString & vbNewLine _
                            & .GetMethod().Name
            End With
        Finally
            Try
                If (ctlFocus IsNot Nothing) AndAlso ctlFocus.Enabled Then
                    ctlFocus.Focus()
                Else
                    Call SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "HensuuClear処理"
    '   機能　　：指定範囲の変数値クリア処理（内部呼び出し関数）

    Private Sub HensuuClear_On_DataInput()

        ' Resets entry state: header controls enabled and unmodified, no current cell or editor,
        ' an empty grid, and fresh permissions, slip and totals. Exceptions are reported here, so
        ' the caller carries on even when the reset fails.
        Dim strErrMsg As String = ""

        Try
            '編集コントロールの可視＝False、Text、Tag等の中身クリア、調査画面ならば取得先ソースも初期化する。
            Call SetChildCtrlEnabled(Me.HeaderPanel, True)

            Call InitChildCtrlModified(New Control() {HeaderPanel, pnlBd_Total})

            ' The current cell is reset together with RowCount = 0, so no stale row or column
            ' index points at removed rows.
            m_curRow = -1
            m_curCol = -1

            ' The floating cell editor is hidden and released before the grid is emptied.
            If Me.m_curEditor IsNot Nothing Then
                Me.m_curEditor.Hide()
                Me.m_curEditor = Nothing
            End If

            spd1_Main.RowCount = 0
            m_GamenKyoka.Initialize()
            m_NskNew.Initialize()

            m_BdTotal.Initialize()

        Catch ex As Exception
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                strErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & .GetMethod().ReflectedType.ToString & vbNewLine _
                            & .GetMethod().Name
            End With
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


#Region "データチェック"

    ''' <summary>
    ''' Checks the header of a new slip and returns -255 on failure or 0 on success. Each failure
    ''' sets PO_FocusCtl and usually PO_ErrMsg. As side effects, it clears the unused warehouse,
    ''' replaces typed warehouse codes with master codes, and resets the slip date.
    ''' </summary>
    Private Function ErrCheck_Add_1( _
                ByRef PO_FocusCtl As System.Windows.Forms.Control, _
                ByRef PO_ErrMsg As String) As Integer

        Dim nRet As Integer

        Dim usrNsk As List(Of CLS_D41_Nsk.gtypNskHd) = New List(Of CLS_D41_Nsk.gtypNskHd)()

        Try
            ' The result is preset to -255, so every Exit Function and any exception returns
            ' failure.
            ErrCheck_Add_1 = -255
            PO_FocusCtl = Nothing
            PO_ErrMsg = ""

            ' The slip number is required and looked up only when the numbering method is manual
            ' input; otherwise this block is skipped.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                If txtDenNo.Text = "" Then
                    PO_FocusCtl = txtDenNo
                    PO_ErrMsg = "伝票Noを入力して下さい。"
                    Exit Function
                End If

                ' The search conditions are reinitialized before the range is set, so no earlier
                ' filter carries over into the lookup.
                With _nskData.m_Joken
                    .Initialize()
                    .DenNo_Fr = txtDenNo.Text
                    .DenNo_To = txtDenNo.Text
                End With

                nRet = _nskData.GetDenpyoLst(usrNsk, PO_ErrMsg, True)
                ' The single slip number is searched as both ends of the range. Com01Def.Com01Err.Inv lets
                ' the check go on. Com01Def.Com01Err.Ok means the number already exists, and continuing
                ' needs a confirmation whose default button is No. Any other result stops with
                ' whatever message the lookup left in PO_ErrMsg.
                If nRet <> Com01Def.Com01Err.Inv Then
                    Select Case nRet
                        Case Com01Def.Com01Err.Ok '既に存在する伝票の場合：確認
                            If MessageBox.Show("入力された伝票Noは既に存在していますが、" + vbNewLine + "この伝票Noで新規伝票の作成を続行しますか？", _
                                               C_GAMEN_NAME, _
                                               MessageBoxButtons.YesNo, _
                                               MessageBoxIcon.Question, _
                                               MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                                PO_FocusCtl = txtDenNo
                                Exit Function
                            End If
                        Case Else
                            Exit Function
                    End Select
                End If
            End If

            ' Index 0 means no processing category was chosen.
            If cboSyoriKbn.SelectedIndex = 0 Then
                PO_FocusCtl = cboSyoriKbn
                PO_ErrMsg = "処理区分を選択して下さい。"
                Exit Function
            End If


            ' Index 1 needs a receiving warehouse and clears the shipping one, and index 2 does
            ' the reverse. Index 3 needs both, and they must differ. The comparison uses raw text,
            ' so "01" and "01 " count as different. Index 4 clears both structures but leaves the
            ' text boxes, so the lookups below still run on any text left in them.
            Select Case cboSyoriKbn.SelectedIndex
                Case 1  '入庫時
                    If txtNyuSoukoCd.Text = "" Then
                        PO_FocusCtl = txtNyuSoukoCd
                        PO_ErrMsg = "入庫先倉庫を入力して下さい。"
                        Exit Function
                    End If
                    m_SyuSouko.Initialize()
                    txtSyuSoukoCd.Text = ""
                    txtSyuSoukoCd.Modified = False
                    lblSyuSoukoRm.Text = ""
                Case 2  '出庫時
                    If txtSyuSoukoCd.Text = "" Then
                        PO_FocusCtl = txtSyuSoukoCd
                        PO_ErrMsg = "出庫元倉庫を入力して下さい。"
                        Exit Function
                    End If
                    m_NyuSouko.Initialize()
                    txtNyuSoukoCd.Text = ""
                    txtNyuSoukoCd.Modified = False
                    lblNyuSoukoRm.Text = ""
                Case 3  '入出庫時
                    If txtNyuSoukoCd.Text = "" Then
                        PO_FocusCtl = txtNyuSoukoCd
                        PO_ErrMsg = "入庫先倉庫を入力して下さい。"
                        Exit Function
                    End If
                    If txtSyuSoukoCd.Text = "" Then
                        PO_FocusCtl = txtSyuSoukoCd
                        PO_ErrMsg = "出庫元倉庫を入力して下さい。"
                        Exit Function
                    End If
                    If txtNyuSoukoCd.Text = txtSyuSoukoCd.Text Then
                        PO_FocusCtl = txtSyuSoukoCd
                        PO_ErrMsg = "入庫先倉庫と出庫元倉庫が同じになっています。。"
                        Exit Function
                    End If
                Case 4  '棚卸時
                    ' 棚卸に対して、入出庫情報をクリア
                    m_NyuSouko.Initialize()
                    m_SyuSouko.Initialize()

                Case Else
            End Select


            If txtNyuSoukoCd.Text <> "" Then
                ' The found warehouse is read from gusrFK02_Souko. The box is rewritten with the
                ' master's code and marked unmodified. A message is set only for Com01Def.Com01Err.Inv; any
                ' other failure exits with PO_ErrMsg left empty.
                nRet = FK02_Search_Souko(txtNyuSoukoCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "")
                If nRet <> Com01Def.Com01Err.Ok Then
                    PO_FocusCtl = txtNyuSoukoCd
                    If nRet = Com01Def.Com01Err.Inv Then PO_ErrMsg = "入力された入庫先倉庫コードは存在しません。"
                    Exit Function
                End If

                SetSoukoStruct(gusrFK02_Souko, m_NyuSouko)
                With m_NyuSouko
                    txtNyuSoukoCd.Text = .SOUKO_CD
                    txtNyuSoukoCd.Modified = False
                    lblNyuSoukoRm.Text = .SOUKO_RM
                End With
            End If


            If txtSyuSoukoCd.Text <> "" Then
                ' Mirrors the receiving-warehouse lookup above for the shipping box, storing the
                ' result in m_SyuSouko.
                nRet = FK02_Search_Souko(txtSyuSoukoCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "")
                If nRet <> Com01Def.Com01Err.Ok Then
                    PO_FocusCtl = txtSyuSoukoCd
                    If nRet = Com01Def.Com01Err.Inv Then PO_ErrMsg = "入力された出庫元倉庫コードは存在しません。"
                    Exit Function
                End If

                SetSoukoStruct(gusrFK02_Souko, m_SyuSouko)
                With m_SyuSouko
                    txtSyuSoukoCd.Text = .SOUKO_CD
                    txtSyuSoukoCd.Modified = False
                    lblSyuSoukoRm.Text = .SOUKO_RM
                End With
            End If

            '既存伝票日付をデフォルトとする。
            ResetKjnDate(m_KjnDate.DefaultDenYmd, False)

            ' Success is returned only after both warehouse lookups and the date reset have
            ' completed.
            ErrCheck_Add_1 = 0

        Catch ex As Exception
            ' On an exception, the message names this method, and the result stays -255.
            With (New System.Diagnostics.StackTrace).GetFrame(0)
                PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & .GetMethod().ReflectedType.ToString & vbNewLine _
                            & .GetMethod().Name
            End With
        End Try
    End Function

#End Region


End Class
