' Puts the stock entry form into its add, edit/delete and copy-add states. Each entry method
' disables the form, clears the input variables and reloads the header from m_NskNew, the staff
' record or defaults. It then rebuilds the slip-category list, the grid headers, column visibility
' and the total labels from cboSyoriKbn.SelectedIndex. It switches the mode with SubChangeMode
' only at the end, after every step has succeeded. The three methods share the same error path:
' any step that fails leaves through Exit Try with strErrInfo filled. The Finally block then
' re-enables the form, sets the focus and shows that message.
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "メンバー変数"


#End Region

#Region "コントロール"
#End Region

#Region "各モード時の実行内容"

    ''' <summary>
    ''' Prepares a blank slip for entry. After clearing, it checks the entry with ErrCheck_Add_1 and
    ''' loads the logged-in staff member. It fills the category list and grid from the
    ''' processing-division combo, then switches to Add_2. If any step fails, the mode is left as it
    ''' was.
    ''' </summary>
    Private Sub EnterAddMode()

        ' Error text shared by every step. Called routines fill it when they fail, the Catch block
        ' fills it on an exception, and the Finally block shows it when it is not empty.
        Dim strErrInfo As String = ""
        ' ErrCheck_Add_1 can set this to the control that caused a problem, so that the Finally
        ' block can return the focus there.
        Dim ctlFocus As Control = Nothing

        ''エラーが発生してもここは通って
        Try

            ' Blocks user input while the screen is rebuilt. The Finally block turns it back on,
            ' even when the method exits early or throws.
            Me.Enabled = False

            '項目のクリア
            Call HensuuClear_On_DataInput()

            '項目の初期化
            m_NskOld.Initialize()

            '同日データがあれば追加モード１に戻る
            If ErrCheck_Add_1(ctlFocus, strErrInfo) <> 0 Then
                Exit Try
            End If

            'デフォルト伝票日付
            With Me.txtDenYmd

                ' Modified is reset after each programmatic assignment so that the loaded value is
                ' not treated as a user change.
                .Text = m_KjnDate.DefaultDenYmd
                .Modified = False

                ' ReadOnly is set explicitly because EnterEditMode locks the date when index 5 is
                ' selected, and that lock would otherwise carry over into a new slip.
                .ReadOnly = False

            End With

            '担当
            With txtTanCd
                ' A new slip defaults to the current input user as its staff code.
                .Text = FK01.gstrInpMan
                .Modified = False
            End With

            ' The lookup returns a negative value on failure and leaves its result in the shared
            ' FK02.gusrFK02_Tanto, which is copied into m_Tanto just below. There is no error text
            ' at this point, so the Finally block shows no message for this exit.
            If FK02.FK02_Search_Tanto(txtTanCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "") < 0 Then
                Exit Try
            End If
            '担当者構造体に検索結果を反映
            m_Tanto = FK02.gusrFK02_Tanto
            '画面表示
            With m_Tanto

                ' Only the staff name is trimmed. The business name is shown as stored.
                Me.lblTanRm.Text = .TAN_RM.Trim

                Me.JigyouRemarkLabel.Text = .JIGYOU_RM
                ' Keeps the business code as the baseline in m_PreVal, held there for later
                ' comparison with the value on screen.
                Me.m_PreVal.JigyouCd = .JIGYOU_CD

            End With

            '摘要
            With txtTekiCd
                .Text = ""
                .Modified = False
            End With
            txtTekiNm1.Text = ""
            txtTekiNm2.Text = ""

            ' The slip-category list is filtered by an IN clause on C06.DENKU_CD. Index 4 uses a
            ' fixed set of three codes with "711" as the initial choice. Every other index allows
            ' the selected combo item's Tag plus '790'. For example, a Tag of X gives
            ' "(C06.DENKU_CD IN ('X', '790'))" and starts on X.
            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                If FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('711','712', '790'))", False) < 0 Then
                    Exit Try
                End If
                '初期表示を設定
                Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, "711")
            Else
                If FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "', '790'))", False) < 0 Then
                    Exit Try
                End If
                '初期表示を設定
                Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, Me.cboSyoriKbn.SelectedItem.Tag)
            End If

            '員数単行
            With m_SpdInfo.Fld(15)
                ' Relabels the single quantity column (field 15) to match the processing division.
                ' Indices 0 and 4 fall to the plain label.
                Select Case Me.cboSyoriKbn.SelectedIndex
                    Case 3
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入出庫員数"
                    Case 1
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入庫員数"
                    Case 2
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "出庫員数"
                    Case 5
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "差異(出庫)員数"

                    Case Else
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "員数"
                End Select
            End With

            ' The lot column (field 2) is shown only when the system setting marks lots as
            ' required.
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = True
            Else
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = False
            End If

            ' Field 12 is used only by index 4.
            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = True
            Else
                '非表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = False
            End If

            ' The order-number columns keep their place in the grid. When the order-detail setting
            ' is off, or the index is not 2 or 4, only their header text is blanked.
            If (FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI = True) AndAlso (Me.cboSyoriKbn.SelectedIndex = 2 Or Me.cboSyoriKbn.SelectedIndex = 4) Then
                '表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注No"
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注行No"
                End With

            Else
                '非表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If
            '内部保有BDListをSpdへセット
            If SetSpdFromList(m_NskNew.Bd, strErrInfo) <> 0 Then
                ' The grid is filled from the detail list held in m_NskNew.Bd. A non-zero result
                ' aborts before the totals and the mode change.
                Exit Try
            End If


            ' Index 4 shows a second pair of total labels, so that receipt and issue totals appear
            ' side by side. Every other index hides that pair and uses the single generic titles.
            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '合計
                Me.lblSurSum_Title.Text = "入庫合計員数"
                Me.lblJurSum_Title.Text = "入庫合計重量"

                Me.lblSurSum2_Title.Visible = True
                Me.lblSurSum2_Title.Text = "出庫合計員数"
                Me.lblSurSum2.Visible = True
                Me.lblJurSum2_Title.Visible = True
                Me.lblJurSum2_Title.Text = "出庫合計重量"
                Me.lblJurSum2.Visible = True
            Else

                '合計
                Me.lblSurSum_Title.Text = "合計員数"
                Me.lblJurSum_Title.Text = "合計重量"

                Me.lblSurSum2_Title.Visible = False
                Me.lblSurSum2.Visible = False
                Me.lblJurSum2_Title.Visible = False
                Me.lblJurSum2.Visible = False
            End If

            '合計再表示
            Call RefreshTotal(-1)

            'モード設定
            Call SubChangeMode(MyMode.Add_2)

            ' Records the division the slip was started with. Only this add path stores it.
            Me.m_nInitSyoriKbnIdx = Me.cboSyoriKbn.SelectedIndex

            'ここまで来たらすべてクリア状態
        Catch ex As Exception
            ' GetFrame(0) is the frame of the method that builds the trace, so the message names
            ' this entry method and its class alongside the exception text.
            Dim method As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            strErrInfo = ex.Message + vbCrLf + vbCrLf + method.GetMethod().ReflectedType.ToString + vbCrLf + method.GetMethod().Name

        Finally
            ' Runs on success, on early exit and after an exception. Focus errors are swallowed so
            ' that the error message below is still shown.
            Me.Enabled = True
            Try
                ' The focus goes to the control flagged by the error check if it exists and is
                ' enabled. Otherwise it moves to the first eligible control in HeaderPanel.
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            ' An empty string means success. No message box is shown in that case.
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Loads the selected existing slip for viewing, editing or deletion, depending on PI_Mode. It
    ''' follows the same steps as EnterAddMode, but takes the header and staff details from the
    ''' loaded record instead of the defaults, and finishes with SubChangeMode(PI_Mode).
    ''' </summary>
    Private Sub EnterEditMode(ByVal PI_Mode As MyMode)
        ' Reused as the status of several steps in turn: the data check, then the category list
        ' load, then the grid fill. Any non-zero or negative value ends the method early.
        Dim i As Integer
        Dim strErrInfo As String = ""
        Dim ctlFocus As Control = Nothing

        ''エラーが発生してもここは通って
        Try

            Me.Enabled = False

            '項目のクリア
            Call HensuuClear_On_DataInput()

            '項目の初期化
            m_NskOld.Initialize()


            ' Grid editing rights are removed before the data check, for Delete_2 and for Edit_2
            ' without edit rights, so the loaded rows are shown read-only. The precedence between
            ' And and Or makes this read as (Edit_2 without rights) or Delete_2.
            If (PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = False) Or PI_Mode = MyMode.Delete_2 Then
                m_GamenKyoka.EditValue = False
                m_GamenKyoka.RowAdd = False
                m_GamenKyoka.RowDel = False
                m_GamenKyoka.RowMov = False
            End If

            '選択したデータを表示する
            i = ErrCheck_Edit_1(ctlFocus, strErrInfo, False)

            ' A non-zero result from the check means the slip could not be displayed. The error
            ' text and the focus target it set are reported by the Finally block.
            If i <> 0 Then
                Exit Try
            End If


            ' For index 5 with edit rights, values stay editable but adding and moving rows are
            ' turned off. Row deletion is not changed here.
            If PI_Mode = MyMode.Edit_2 And m_Kengen.Edit = True And Me.cboSyoriKbn.SelectedIndex = 5 Then
                m_GamenKyoka.RowAdd = False
                m_GamenKyoka.RowMov = False

            End If

            With m_NskNew
                '画面表示
                Me.txtDenYmd.Text = .DEN_YMD
                Me.txtDenYmd.Modified = False
                ' The slip date can only be changed when index 5 is not selected.
                If Me.cboSyoriKbn.SelectedIndex = 5 Then
                    Me.txtDenYmd.ReadOnly = True
                Else
                    Me.txtDenYmd.ReadOnly = False
                End If

                '担当者構造体に反映
                With m_Tanto

                    ' Copies the slip's stored staff, department and business details into
                    ' m_Tanto. The screen then shows the saved values rather than a fresh lookup
                    ' of the current staff master.
                    .TAN_CD = m_NskNew.TAN_CD
                    .TAN_RM = m_NskNew.TAN_RM

                    .BUKA_CD = m_NskNew.BUKA_CD          '部課CD
                    .JIGYOU_CD = m_NskNew.JIGYOU_CD   '事業CD
                    .JIGYOU_RM = m_NskNew.JIGYOU_RM   '事業名称

                End With

                With m_Tanto
                    '担当CD
                    Me.txtTanCd.Text = .TAN_CD.Trim
                    Me.txtTanCd.Modified = False

                    '担当名
                    Me.lblTanRm.Text = .TAN_RM.Trim

                    '事業
                    Me.JigyouRemarkLabel.Text = .JIGYOU_RM
                    Me.m_PreVal.JigyouCd = .JIGYOU_CD

                End With


                ' The summary fields are loaded from the record only when the summary setting is
                ' on. Otherwise they are blanked even if the record holds values.
                If FK01.gkinoNYUSYUKO_USE_TEKIYOU Then

                    '摘要
                    Me.txtTekiCd.Text = m_NskNew.TEKI_CD
                    Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = m_NskNew.TEKI_NM1
                    Me.txtTekiNm2.Text = m_NskNew.TEKI_NM2
                Else
                    'クリア
                    Me.txtTekiCd.Text = ""
                    Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = ""
                    Me.txtTekiNm2.Text = ""
                End If

                ' Index 5 limits the list to its own Tag without '790' and does not change
                ' m_nInitDenkuIdx. Index 4 and the other indices use the same filters as in add
                ' mode. Every failure in these branches leaves i negative for the check that
                ' follows.
                If Me.cboSyoriKbn.SelectedIndex = 5 Then
                    i = FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "'))", False)
                ElseIf Me.cboSyoriKbn.SelectedIndex = 4 Then
                    If FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('711','712', '790'))", False) < 0 Then
                        i = -1
                    Else
                        '初期表示を設定
                        Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, "711")
                    End If
                Else
                    i = FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "', '790'))", False)
                    If i < 0 Then
                        i = -1
                    Else
                        Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, Me.cboSyoriKbn.SelectedItem.Tag)
                    End If
                End If
            End With


            ' This one check covers whichever category-list branch ran above.
            If i < 0 Then
                Exit Try
            End If


            '員数単行
            With m_SpdInfo.Fld(15)
                Select Case Me.cboSyoriKbn.SelectedIndex
                    Case 3
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入出庫員数"
                    Case 1
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入庫員数"
                    Case 2
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "出庫員数"
                    Case 5
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "差異(出庫)員数"

                    Case Else
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "員数"
                End Select
            End With


            If (FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI = True) AndAlso (Me.cboSyoriKbn.SelectedIndex = 2 Or Me.cboSyoriKbn.SelectedIndex = 4) Then
                '表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注No"
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注行No"
                End With

            Else
                '非表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = True
            Else
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = False
            End If

            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = True
            Else
                '非表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = False
            End If

            '内部保有BDListをSpdへセット
            i = SetSpdFromList(m_NskNew.Bd, strErrInfo)
            ' When the grid fill fails, the method stops before the totals and the mode change.
            If i <> 0 Then
                Exit Try
            End If

            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '合計
                Me.lblSurSum_Title.Text = "入庫合計員数"
                Me.lblJurSum_Title.Text = "入庫合計重量"

                Me.lblSurSum2_Title.Visible = True
                Me.lblSurSum2_Title.Text = "出庫合計員数"
                Me.lblSurSum2.Visible = True
                Me.lblJurSum2_Title.Visible = True
                Me.lblJurSum2_Title.Text = "出庫合計重量"
                Me.lblJurSum2.Visible = True
            Else

                '合計
                Me.lblSurSum_Title.Text = "合計員数"
                Me.lblJurSum_Title.Text = "合計重量"

                Me.lblSurSum2_Title.Visible = False
                Me.lblSurSum2.Visible = False
                Me.lblJurSum2_Title.Visible = False
                Me.lblJurSum2.Visible = False
            End If

            '合計再表示
            Call RefreshTotal(-1)

            'モード設定
            Call SubChangeMode(PI_Mode)

            'ここまで来たらすべてクリア状態
        Catch ex As Exception
            Dim method As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            strErrInfo = ex.Message + vbCrLf + vbCrLf + method.GetMethod().ReflectedType.ToString + vbCrLf + method.GetMethod().Name

        Finally
            Me.Enabled = True
            Try
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Starts a new slip from the one currently loaded. It allocates a new slip number and moves
    ''' the loaded record from m_NskOld into m_NskNew. It clears the key and audit fields and then
    ''' the detail keys, and builds the screen like the edit path before switching to Add_2.
    ''' </summary>
    Private Sub EnterCopyAddMode()

        Dim strErrInfo As String = ""
        Dim ctlFocus As Control = Nothing
        ' Stays empty when the numbering method is manual input, so the number box starts blank
        ' for the user to fill in.
        Dim strDen_No As String = ""

        ''エラーが発生してもここは通って
        Try

            Me.Enabled = False

            '項目のクリア
            Call HensuuClear_On_DataInput()

            'ここでKey Itemクリア
            '採番
            If FK01.FK01_GetSaiban(False, "7", m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO _
                                    , m_Saiban.DEN_NO, strErrInfo, m_Saiban.MIN_NO, m_Saiban.MAX_NO) <> 0 Then
                Exit Try
            End If
            '自動採番ならblank
            If m_Saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                ' For any numbering method other than manual input, the number allocated just
                ' above is shown as the default.
                strDen_No = m_Saiban.DEN_NO
            End If

            'デフォルト伝票番号
            txtDenNo.Text = strDen_No
            txtDenNo.Modified = False


            '直前非表示とする
            With cboSyoriKbn
                ' Combo items 0 and 5 are hidden while copying, so a copied slip cannot be
                ' switched to those divisions.
                .Items(0).Visible = False
                .Items(5).Visible = False
            End With

            ' The mode is set to Add_1 before the record is moved. At this point m_NskOld must
            ' still hold the source slip, because it is cloned on the next step, and this method
            ' does not initialize it beforehand.
            Call Me.SubChangeMode(MyMode.Add_1)

            'キーデータ以外はコンストラクタでセットした初期値でいい筈(でないと困る）

            '元データをNewへ移す
            Me.m_NskNew = Me.m_NskOld.Clone

            '元データは空っぽへ
            Me.m_NskOld.Initialize()


            ' Zeroing the number, the flags and the audit dates makes the copy a fresh record
            ' rather than an update of the source slip.
            With Me.m_NskNew
                .DATA_NO = 0
                .DEN_NO = 0
                .CHECK_FL = 0
                .DENH_FL = 0

                .TRK_YMD = ""
                .MNT_YMD = ""
                .CHG_YMD = ""

                .INPMAN = ""

                ' The counter is set to -1 here, while the number and the flags use 0.
                .CNTER = -1
            End With

            'targetが残ると 終了時のremoveでこまる
            m_Target.DATA_NO = 0

            '伝票日付が変わってたらデフォルト伝票日付も変更
            Me.ResetKjnDate(Me.m_NskNew.DEN_YMD, False)

            '内部保有bd()のbd内容部分クリア,データあれば追加モード１へもどる
            If ClearBdList_ForCopyAdd(strErrInfo) <> 0 Then
                ' The detail rows keep their content but have their per-row keys cleared. A
                ' non-zero result stops the copy before anything is shown.
                Exit Try
            End If

            '画面表示
            With Me.m_NskNew

                '伝票日付
                Me.txtDenYmd.Text = .DEN_YMD
                Me.txtDenYmd.Modified = False
                ' The copied date stays editable whichever division was carried over.
                Me.txtDenYmd.ReadOnly = False

                '担当者構造体に反映
                With m_Tanto

                    .TAN_CD = m_NskNew.TAN_CD
                    .TAN_RM = m_NskNew.TAN_RM

                    .BUKA_CD = m_NskNew.BUKA_CD          '部課CD
                    .JIGYOU_CD = m_NskNew.JIGYOU_CD   '事業CD
                    .JIGYOU_RM = m_NskNew.JIGYOU_RM   '事業名称

                End With

                With m_Tanto
                    '担当CD
                    Me.txtTanCd.Text = .TAN_CD.Trim
                    Me.txtTanCd.Modified = False

                    '担当名
                    Me.lblTanRm.Text = .TAN_RM.Trim

                    '事業
                    Me.JigyouRemarkLabel.Text = .JIGYOU_RM
                    Me.m_PreVal.JigyouCd = .JIGYOU_CD

                End With

                If FK01.gkinoNYUSYUKO_USE_TEKIYOU Then

                    '摘要
                    Me.txtTekiCd.Text = .TEKI_CD
                    Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = .TEKI_NM1
                    Me.txtTekiNm2.Text = .TEKI_NM2
                Else
                    'クリア
                    Me.txtTekiCd.Text = ""
                    Me.txtTekiCd.Modified = False
                    Me.txtTekiNm1.Text = ""
                    Me.txtTekiNm2.Text = ""
                End If

                ' Uses the same category filters and initial choices as add mode, so the copied
                ' rows get the list that matches the division they carry.
                If Me.cboSyoriKbn.SelectedIndex = 4 Then

                    If FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('711','712', '790'))", False) < 0 Then
                        Exit Try
                    End If
                    '初期表示を設定
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, "711")
                Else
                    If FK07.FK07_SetDenkuLst("7", m_Denku, cboEditor_Denku, strErrInfo, 1, "(C06.DENKU_CD IN ('" & CStr(Me.cboSyoriKbn.SelectedItem.Tag) & "', '790'))", False) < 0 Then
                        Exit Try
                    End If
                    '初期表示を設定
                    Me.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(m_Denku, Me.cboSyoriKbn.SelectedItem.Tag)
                End If


            End With
            '員数単行
            With m_SpdInfo.Fld(15)
                Select Case Me.cboSyoriKbn.SelectedIndex
                    Case 3
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入出庫員数"
                    Case 1
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "入庫員数"
                    Case 2
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "出庫員数"
                    Case 5
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "差異(出庫)員数"

                    Case Else
                        Me.spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "員数"
                End Select
            End With


            If (FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI = True) AndAlso (Me.cboSyoriKbn.SelectedIndex = 2 Or Me.cboSyoriKbn.SelectedIndex = 4) Then
                '表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注No"
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = "受注行No"
                End With

            Else
                '非表示
                With m_SpdInfo.Fld(24)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With
                With m_SpdInfo.Fld(25)
                    spd1_Main.ColumnHeader.Cells(.Dan, .Retu).Value = ""
                End With

            End If
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = True
            Else
                Me.spd1_Main.Columns(m_SpdInfo.Fld(2).Retu).Visible = False
            End If

            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = True
            Else
                '非表示
                Me.spd1_Main.Columns(m_SpdInfo.Fld(12).Retu).Visible = False
            End If

            '内部保有BDListをSpdへセット
            If SetSpdFromList(m_NskNew.Bd, strErrInfo) <> 0 Then
                Exit Try
            End If

            If Me.cboSyoriKbn.SelectedIndex = 4 Then
                '合計
                Me.lblSurSum_Title.Text = "入庫合計員数"
                Me.lblJurSum_Title.Text = "入庫合計重量"

                Me.lblSurSum2_Title.Visible = True
                Me.lblSurSum2_Title.Text = "出庫合計員数"
                Me.lblSurSum2.Visible = True
                Me.lblJurSum2_Title.Visible = True
                Me.lblJurSum2_Title.Text = "出庫合計重量"
                Me.lblJurSum2.Visible = True
            Else

                '合計
                Me.lblSurSum_Title.Text = "合計員数"
                Me.lblJurSum_Title.Text = "合計重量"

                Me.lblSurSum2_Title.Visible = False
                Me.lblSurSum2.Visible = False
                Me.lblJurSum2_Title.Visible = False
                Me.lblJurSum2.Visible = False
            End If

            '合計再表示
            Call Me.RefreshTotal(-1)

            'モード設定
            Call Me.SubChangeMode(MyMode.Add_2)


        Catch ex As Exception
            Dim method As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace()).GetFrame(0)
            strErrInfo = ex.Message + vbCrLf + vbCrLf + method.GetMethod().ReflectedType.ToString + vbCrLf + method.GetMethod().Name

        Finally
            ' The same clean-up as the other two entry methods applies here.
            Me.Enabled = True
            Try
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, Me.HeaderPanel, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception
            End Try

            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

End Class
