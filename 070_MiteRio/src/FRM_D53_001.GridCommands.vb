' Handles the grid (spd1 / spd1_Main) and its side buttons for FRM_D53_001. Two editor buttons
' open the FRM_D53_004 or FRM_D53_005 dialog for the grid block holding the current cell. The
' dialog is prefilled from that block's record in m_SpdHideFldLst. On OK, the results are written
' back to the record and to visible cells. Each block spans DanSuu grid rows, and the cell at
' Fld(25) of a block stores the index of its record in m_SpdHideFldLst, so record edits go through
' that index and not through the grid row. Cell enter/leave, mouse-down and scroll events keep the
' m_curEditor control shown, hidden and sized over the current cell. Function-key overrides route
' F5 to insert, update or delete by m_Mode, route F6–F9 to mode changes, and SetNrmCtlProperty
' sets format, IME, length and range limits on the header controls.
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region " 変数定義 "

    ' SPD設定

    ' SPD端集中

    '画面表示モード

    ' 画面操作権限

    ' SPD上での1行に対応する非表示の情報リスト
    ' この情報は、必ずm_SpdHideFldLstとm_SpdInfo.UpDateCntは連動しなければならない。
    '   ex・・データ挿入時には、m_SpdHideFldLstとm_SpdInfo.UpDateCntを同時に＋1する。
    '   ex・・データ削除時には、m_SpdHideFldLstとm_SpdInfo.UpDateCntを同時に－1する。

#End Region

    'F6新規処理
    Private Sub btnEditor_Click(sender As Object, e As EventArgs) Handles btnEditor.Click
        ' Opens FRM_D53_004 for one of five column kinds, chosen by the integer in btnEditor.Tag
        ' (12, 14, 19, 21 or 23). Each kind reads its own fields from the block's hidden record.
        ' Errors are turned into MsgStr and shown in Finally, so the handler never lets an
        ' exception escape to the grid.
        Dim MsgStr As String = ""
        Dim iRow As Integer
        Dim iHideFldRow As Integer
        Dim wHideFld As typSpdHideFld = New typSpdHideFld
        Dim frm As FRM_D53_004 = Nothing

        Dim strHinCd As String = ""
        Dim strHinNm As String = ""
        Dim decTanka As Decimal = 0
        Dim decGenTanka As Decimal = 0
        Dim strBikou As String = ""
        Dim strSirskCd As String = ""
        Dim blnHinCdLock As Boolean = False
        Dim iSeibiFl As FKDef.genmSeibiFl = FKDef.genmSeibiFl.Seibi
        Dim blnEditValue As Boolean = m_GamenKyoka.EditValue

        ' iRow is the first grid row of the block holding the focused cell. For example, with
        ' DanSuu = 2 and m_curRow = 7, 7 Mod 2 = 1 gives iRow = 6, and every field is then read at
        ' iRow plus its Dan offset.
        Try
            ' SPDのフォーカスセルから、行番号を取得
            iRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' =============================================================
            ' 準備段階：
            '   新規ボタン押下時点でのスプレッドの「品コード列」の値を取得する
            '   その上で、「この値がマスタから取得できて遷移てくるデータである
            '   のか、又は、入力中でありデータをDBから再取得してはいけない値
            '   であるのか」を、m_SpdHideFldLst上の「DBから対象品を取得してい
            '   るか否かフラグ」より判断する
            ' =============================================================
            ' スプレッドの「品コード列」の値を取得
            strHinCd = GetCellValue_String(Me.spd1_Main, _
                                          iRow + m_SpdInfo.Fld(1).Dan, _
                                          m_SpdInfo.Fld(1).Retu)

            ' The Fld(25) cell stores an index into m_SpdHideFldLst rather than a visible value,
            ' so the record is looked up by that number and not by the grid row.
            iHideFldRow = GetCellValue_Integer(Me.spd1_Main, _
                                               iRow + m_SpdInfo.Fld(25).Dan, _
                                               m_SpdInfo.Fld(25).Retu)
            ' wHideFld is a working copy of the record that the dialog result is merged into. It
            ' is stored back at the same index only after the dialog returns OK, so a cancel
            ' leaves the list unchanged.
            wHideFld = m_SpdHideFldLst.Item(iHideFldRow)

            'TAG設定
            Select Case CInt(btnEditor.Tag)
                ' The メッソン branch reads the hidden メッソン fields. It locks the product code in the
                ' dialog and marks the dialog with the Messon maintenance flag.
                Case 12
                    '*******************************************
                    '                 メッソン
                    '*******************************************
                    With m_SpdInfo
                        ' -------------------------------------------------------------
                        ' ボタンがある行のデータを取得する
                        ' -------------------------------------------------------------

                        '品名
                        strHinNm = wHideFld.MESSON_HIN_NM
                        ' A blank stored name (including all spaces) falls back to the visible
                        ' name cell at Fld(2), so the dialog never opens with an empty name when
                        ' the grid shows one.
                        If Trim(strHinNm) = "" Then
                            strHinNm = GetCellValue_String(Me.spd1_Main, _
                                                           iRow + m_SpdInfo.Fld(2).Dan, _
                                                           m_SpdInfo.Fld(2).Retu)
                        End If

                        ' 単価
                        decTanka = wHideFld.MESSON_TANKA
                        ' 原単価
                        decGenTanka = wHideFld.MESSON_GENTANKA
                        ' 備考
                        strBikou = wHideFld.MESSON_BIKOU
                        '請求書コード
                        strSirskCd = wHideFld.MESSON_SIRSK_CD
                        '品コードEnabled
                        blnHinCdLock = True
                        '整備Fl
                        iSeibiFl = FKDef.genmSeibiFl.Messon
                        ' Editing is switched off only when gunyKENSYU_DIRECT_URI converts to 0
                        ' and the record already carries a positive MESSON_SEIBIURI_DATA_NO. For
                        ' example, 0 with data number 5 gives read-only, while 0 with data number
                        ' 0 keeps m_GamenKyoka.EditValue.
                        If CInt(gunyKENSYU_DIRECT_URI) = 0 AndAlso wHideFld.MESSON_SEIBIURI_DATA_NO > 0 Then
                            '品コードEnabled
                            blnEditValue = False
                        End If
                    End With

                ' The 前損 branch mirrors 12 but uses the ZENSON_ fields, including its own
                ' ZENSON_SEIBIURI_DATA_NO check for read-only.
                Case 14
                    '*******************************************
                    '                     前損
                    '*******************************************
                    With m_SpdInfo
                        ' -------------------------------------------------------------
                        ' ボタンがある行のデータを取得する
                        ' -------------------------------------------------------------

                        '品名
                        strHinNm = wHideFld.ZENSON_HIN_NM
                        If Trim(strHinNm) = "" Then
                            strHinNm = GetCellValue_String(Me.spd1_Main, _
                                                           iRow + m_SpdInfo.Fld(2).Dan, _
                                                           m_SpdInfo.Fld(2).Retu)
                        End If

                        ' 単価
                        decTanka = wHideFld.ZENSON_TANKA
                        ' 原単価
                        decGenTanka = wHideFld.ZENSON_GENTANKA
                        ' 備考
                        strBikou = wHideFld.ZENSON_BIKOU
                        '請求書コード
                        strSirskCd = wHideFld.ZENSON_SIRSK_CD
                        '品コードEnabled
                        blnHinCdLock = True
                        '整備Fl
                        iSeibiFl = FKDef.genmSeibiFl.Messon
                        If CInt(gunyKENSYU_DIRECT_URI) = 0 AndAlso wHideFld.ZENSON_SEIBIURI_DATA_NO > 0 Then
                            '品コードEnabled
                            blnEditValue = False
                        End If
                    End With

                ' The three 社内整備 branches pass only a remark. They leave name, prices and invoice
                ' code at their initial empty or zero values, and leave the product code unlocked.
                Case 19
                    '*******************************************
                    '             社内整備１
                    '*******************************************
                    With m_SpdInfo
                        ' -------------------------------------------------------------
                        ' ボタンがある行のデータを取得する
                        ' -------------------------------------------------------------

                        ' 備考
                        strBikou = wHideFld.SYANAI_SEIBI_1_BIKOU
                        '品コードEnabled
                        blnHinCdLock = False
                        '整備Fl
                        iSeibiFl = FKDef.genmSeibiFl.Syanai1

                    End With

                ' Same as 19 but reads SYANAI_SEIBI_2_BIKOU and uses the Syanai2 flag.
                Case 21
                    '*******************************************
                    '             社内整備２
                    '*******************************************
                    With m_SpdInfo
                        ' -------------------------------------------------------------
                        ' ボタンがある行のデータを取得する
                        ' -------------------------------------------------------------

                        ' 備考
                        strBikou = wHideFld.SYANAI_SEIBI_2_BIKOU
                        '品コードEnabled
                        blnHinCdLock = False
                        '整備Fl
                        iSeibiFl = FKDef.genmSeibiFl.Syanai2

                    End With

                ' Same as 19 but reads SYANAI_SEIBI_3_BIKOU and uses the Syanai3 flag.
                Case 23
                    '*******************************************
                    '             社内整備３
                    '*******************************************
                    With m_SpdInfo
                        ' -------------------------------------------------------------
                        ' ボタンがある行のデータを取得する
                        ' -------------------------------------------------------------

                        ' 備考
                        strBikou = wHideFld.SYANAI_SEIBI_3_BIKOU
                        '品コードEnabled
                        blnHinCdLock = False
                        '整備Fl
                        iSeibiFl = FKDef.genmSeibiFl.Syanai3

                    End With

            End Select

            ' -------------------------------------------------------------
            ' 整備ガイダンスダイアログを表示
            ' -------------------------------------------------------------
            ' 整備ガイダンス画面のインスタンス作成
            frm = New FRM_D53_004

            ' Initialize runs first so that fields not set below start from the dialog's defaults.
            ' The customer code and names come from the header text boxes, trimmed.
            With frm.m_SeibiInfo
                .Initialize()
                .TokskCd = txtTokskCd.Text.Trim
                .TokskNm1 = txtTokskNm1.Text.Trim
                .TokskNm2 = txtTokskNm2.Text.Trim
                .HinCd = strHinCd           'スプレッドに入力されている品コード
                .HinNm = strHinNm
                .Tanka = decTanka
                .GenTanka = decGenTanka
                .Bikou = strBikou
                .SirskCd = strSirskCd
                .blnHinCdLock = blnHinCdLock
                .SeibiFl = iSeibiFl
                .blnEditValue = blnEditValue
            End With

            ' Any result other than OK leaves the method here. Finally still runs, so the dialog
            ' is disposed and the hidden record is not touched.
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' -------------------------------------------------------------
            ' 戻ってきたデータをスプレッドに反映
            ' -------------------------------------------------------------
            Select Case CInt(btnEditor.Tag)
                ' Copies back name, price, original price, remark and invoice code for メッソン. HinCd
                ' is not copied, so a code changed in the dialog does not reach the record.
                Case 12
                    '*******************************************
                    '                 メッソン
                    '*******************************************
                    ' スプレッドの列に設定 --> 画面項目として見える部分
                    '品名
                    wHideFld.MESSON_HIN_NM = frm.m_SeibiInfo.HinNm
                    ' 単価
                    wHideFld.MESSON_TANKA = frm.m_SeibiInfo.Tanka
                    ' 原単価
                    wHideFld.MESSON_GENTANKA = frm.m_SeibiInfo.GenTanka
                    ' 社内請求書備考
                    wHideFld.MESSON_BIKOU = frm.m_SeibiInfo.Bikou
                    ' 請求書コード
                    wHideFld.MESSON_SIRSK_CD = frm.m_SeibiInfo.SirskCd

                ' Same copy-back as 12, into the ZENSON_ fields.
                Case 14
                    '*******************************************
                    '                     前損
                    '*******************************************
                    ' スプレッドの列に設定 --> 画面項目として見える部分
                    ' 品名
                    wHideFld.ZENSON_HIN_NM = frm.m_SeibiInfo.HinNm
                    ' 単価
                    wHideFld.ZENSON_TANKA = frm.m_SeibiInfo.Tanka
                    ' 原単価
                    wHideFld.ZENSON_GENTANKA = frm.m_SeibiInfo.GenTanka
                    ' 社内請求書備考
                    wHideFld.ZENSON_BIKOU = frm.m_SeibiInfo.Bikou
                    ' 請求書コード
                    wHideFld.ZENSON_SIRSK_CD = frm.m_SeibiInfo.SirskCd

                ' For the 社内整備 kinds only the remark is copied back, which matches the single
                ' field that was sent in.
                Case 19
                    '*******************************************
                    '             社内整備１
                    '*******************************************
                    ' スプレッドの列に設定 --> 不可視部分
                    ' 備考
                    wHideFld.SYANAI_SEIBI_1_BIKOU = frm.m_SeibiInfo.Bikou

                ' Copies only the remark into SYANAI_SEIBI_2_BIKOU.
                Case 21
                    '*******************************************
                    '             社内整備２
                    '*******************************************
                    ' スプレッドの列に設定 --> 不可視部分
                    ' 備考
                    wHideFld.SYANAI_SEIBI_2_BIKOU = frm.m_SeibiInfo.Bikou

                ' Copies only the remark into SYANAI_SEIBI_3_BIKOU.
                Case 23
                    '*******************************************
                    '             社内整備３
                    '*******************************************
                    ' スプレッドの列に設定 --> 不可視部分
                    ' 備考
                    wHideFld.SYANAI_SEIBI_3_BIKOU = frm.m_SeibiInfo.Bikou

            End Select

            ' 非表示フィールドリストへ反映
            m_SpdHideFldLst(iHideFldRow) = wHideFld

            ' 更新ボタン、判定ボタン ON
            ChangeKosinBtnStateToCanUse()


            ' idxの更新
            iHideFldRow = GetCellValue_Integer(Me.spd1_Main, _
                                               iRow + m_SpdInfo.Fld(25).Dan, _
                                               m_SpdInfo.Fld(25).Retu)



            '単価を表示
            Select Case CInt(btnEditor.Tag)
                ' The price is shown in the Fld(12) cell as text: a backslash followed by the
                ' decimal's default string form, for example 1500 becomes \1500. It is read from
                ' the list entry just stored, not from wHideFld.
                Case 12
                    '*******************************************
                    '                 メッソン
                    '*******************************************
                    ' スプレッドに設定 --> 見える部分
                    Call SetCellValue_String(Me.spd1_Main, _
                                      iRow + m_SpdInfo.Fld(12).Dan, _
                                      m_SpdInfo.Fld(12).Retu, _
                                      "\" & m_SpdHideFldLst.Item(iHideFldRow).MESSON_TANKA, _
                                      False)

                ' Same display for 前損, written to the Fld(14) cell from ZENSON_TANKA.
                Case 14
                    '*******************************************
                    '                     前損
                    '*******************************************
                    ' スプレッドに設定 --> 見える部分
                    Call SetCellValue_String(Me.spd1_Main, _
                                      iRow + m_SpdInfo.Fld(14).Dan, _
                                      m_SpdInfo.Fld(14).Retu, _
                                      "\" & m_SpdHideFldLst.Item(iHideFldRow).ZENSON_TANKA, _
                                      False)

            End Select

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class's type name and the handler's name on separate lines.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            MsgStr = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        Finally
            ' エラーMSG表示
            If MsgStr <> "" Then
                ' The title is the screen name constant, and MsgStr is non-empty only when the
                ' Catch ran.
                MessageBox.Show(MsgStr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Disposal happens in Finally, so it covers the normal path, the early exit on cancel
            ' and the error path. frm is still Nothing if the failure came before the dialog was
            ' created.
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub

    'F6整備処理
    Private Sub btnEditor_Seibi_Click(sender As Object, e As EventArgs) Handles btnEditor_Seibi.Click
        ' Opens FRM_D53_005 to edit the block's maintenance list (lstSeibi). On OK, the dialog's
        ' SumSeibiSur total goes into the Fld(18) cell, and the edited list goes back into the
        ' hidden record.
        Dim MsgStr As String = ""
        Dim iRow As Integer
        Dim iHideFldRow As Integer
        Dim wHideFld As typSpdHideFld = New typSpdHideFld
        Dim frm As FRM_D53_005 = Nothing

        Dim strHinCd As String = ""
        Dim strHinNm As String = ""
        Dim strKikaku As String = ""
        Dim blnEditValue As Boolean = m_GamenKyoka.EditValue

        ' The block's first row is found the same way as in btnEditor_Click: m_curRow minus its
        ' remainder by DanSuu.
        Try
            ' SPDのフォーカスセルから、行番号を取得
            iRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)


            ' Code, name and standard (Fld 1–3) are read from the visible cells, so the dialog
            ' shows what is typed even before it is saved.
            strHinCd = GetCellValue_String(Me.spd1_Main, _
                                           iRow + m_SpdInfo.Fld(1).Dan, _
                                           m_SpdInfo.Fld(1).Retu)

            strHinNm = GetCellValue_String(Me.spd1_Main, _
                                           iRow + m_SpdInfo.Fld(2).Dan, _
                                           m_SpdInfo.Fld(2).Retu)

            strKikaku = GetCellValue_String(Me.spd1_Main, _
                                           iRow + m_SpdInfo.Fld(3).Dan, _
                                           m_SpdInfo.Fld(3).Retu)

            ' The record index comes from the Fld(25) cell, exactly as in btnEditor_Click.
            iHideFldRow = GetCellValue_Integer(Me.spd1_Main, _
                                               iRow + m_SpdInfo.Fld(25).Dan, _
                                               m_SpdInfo.Fld(25).Retu)

            ' The maintenance classification code and name come from the hidden record, not from
            ' the grid.
            wHideFld = m_SpdHideFldLst.Item(iHideFldRow)
            ' Uses the same read-only rule as the 12/14 branches but tests SEIBI_SEIBIURI_DATA_NO.
            ' Only a zero setting plus a positive number turns editing off.
            If CInt(gunyKENSYU_DIRECT_URI) = 0 AndAlso wHideFld.SEIBI_SEIBIURI_DATA_NO > 0 Then
                blnEditValue = False
            End If

            frm = New FRM_D53_005
            With frm.m_SeibiInfo
                .Initialize()
                .HinCd = strHinCd           'スプレッドに入力されている品コード
                .HinNm = strHinNm
                .Kikaku = strKikaku
                .SeibiBnrCd = wHideFld.Hin_SEIBI_BNR_CD
                .SeibiBnrNm = wHideFld.Hin_SEIBI_BNR_NM
                ' The record's lstSeibi object is handed to the dialog, and the dialog's lstSeibi
                ' is assigned back after OK.
                .lstSeibi = wHideFld.lstSeibi
                .blnEditValue = blnEditValue
            End With
            ' A cancel exits before any cell or record is changed. Finally then disposes the
            ' dialog.
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' The total quantity is written before the record is stored. If the store below
            ' throws, the grid total and the hidden list can disagree, and the error is shown by
            ' Finally.
            Call SetCellValue_Decimal(Me.spd1_Main, _
                              iRow + m_SpdInfo.Fld(18).Dan, _
                              m_SpdInfo.Fld(18).Retu, _
                                frm.m_SeibiInfo.SumSeibiSur, True)

            ' Only lstSeibi is replaced. The other fields of wHideFld keep the values read at the
            ' start.
            wHideFld.lstSeibi = frm.m_SeibiInfo.lstSeibi

            ' The changed record is stored at the index read from Fld(25), and the update buttons
            ' are then made usable because the block now has unsaved changes.
            m_SpdHideFldLst(iHideFldRow) = wHideFld
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception
            ' Builds the same message shape as the other handlers: exception text, then the
            ' reflected type and the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            MsgStr = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        Finally
            ' エラーMSG表示
            If MsgStr <> "" Then
                ' Shown only when the Catch filled MsgStr.
                MessageBox.Show(MsgStr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Disposal runs on every exit path, including cancel.
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' When the typed key is a full-width space, the key is marked handled so it is not entered as
    ''' text, and the combo's drop-down is opened or closed instead.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs)
        If e.KeyChar = "　" Then
            e.Handled = True

            Dim ctl As Ctl_GcColorCombo
            ctl = CType(sender, Ctl_GcColorCombo)

            ctl.DroppedDown = Not ctl.DroppedDown
        End If

    End Sub


    '*****************************************************************************************
    '　Spd1 ClickButton ｲﾍﾞﾝﾄ
    '*****************************************************************************************
    Private Sub spd1_ButtonClicked(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spd1.ButtonClicked
        ' GetSpdFldIdx turns the clicked physical cell into a field number (intRow) and a Dan
        ' position (intDan) through m_SpdInfo's layout.
        Dim intRow As Integer
        Dim intDan As Integer

        ' 列番号から段と位置を求める
        GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, intRow, intDan)

        ' 処理の分岐
        Select Case intRow
            ' Field 0 is the delete check. Its Dan position goes to SpdInput_On_DelChk before the
            ' update buttons are enabled.
            Case 0                          'フィールド（削除）
                SpdInput_On_DelChk(intDan)           '削除チェック

                ' 更新ボタン、判定ボタン "使用可能色" へ変更
                ChangeKosinBtnStateToCanUse()
        End Select

        ' Field 9 is handled in a separate Select, so a click there only enables the update
        ' buttons. Clicks on any other field do nothing here.
        Select Case intRow
            Case 9                          'フィールド（金額）
                ' 更新ボタン、判定ボタン "使用可能色" へ変更
                ChangeKosinBtnStateToCanUse()
        End Select
    End Sub


    Private Sub spd1_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick
        Dim MsgStr As String = ""

        Try


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            MsgStr = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        Finally
            If MsgStr <> "" Then
                MessageBox.Show(MsgStr, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles spd1.EnabledChanged

    End Sub

    ''' <summary>
    ''' When the grid gets focus without a preceding mouse-down on it, focus moves on to the current
    ''' editor, but only if that editor exists, is visible and is enabled. The flag is reset on
    ''' every entry, so it affects one focus change only.
    ''' </summary>
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
        If m_SpdMouseDownFlg = False Then  'セルに対するマウスダウン操作なしの場合
            If (Not m_curEditor Is Nothing) AndAlso _
               (m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True) Then
                m_curEditor.Focus()
            End If
        End If

        m_SpdMouseDownFlg = False
    End Sub

    ''' <summary>
    ''' Entering a cell clears the mouse flag and shows the editor for the new row and column.
    ''' </summary>
    Private Sub spd1_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False

        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    ''' <summary>
    ''' Key handling for the grid is passed entirely to FncItiranKeyDown with the original sender
    ''' and arguments.
    ''' </summary>
    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Leaving a cell clears the mouse flag and hides the editor, so the editor always follows the
    ''' cell that has focus.
    ''' </summary>
    Private Sub spd1_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False

        HideEditor(True)

    End Sub

    ''' <summary>
    ''' Horizontal scrolling moves only unfrozen columns. The editor is resized only when its column
    ''' index is at or past FrozenColumnCount.
    ''' </summary>
    Private Sub spd1_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        If m_curEditor IsNot Nothing Then
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records that the grid was pressed with the mouse, so spd1_Enter does not pull focus to the
    ''' editor.
    ''' </summary>
    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles spd1.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>
    ''' Vertical counterpart of spd1_LeftChange: the editor is repositioned only for rows at or past
    ''' FrozenRowCount.
    ''' </summary>
    Private Sub spd1_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        If m_curEditor IsNot Nothing Then
            If m_curRow >= spd1_Main.FrozenRowCount Then
                ResizeEditor()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entering the grid panel refreshes the description display for the current row and column,
    ''' with an empty first argument.
    ''' </summary>
    Private Sub pnlBd_Spd_Enter(sender As Object, e As EventArgs) Handles pnlBd_Spd.Enter
        ShowSetumei("", m_curRow, m_curCol)
    End Sub

    ''' <summary>
    ''' Leaving the grid panel passes the focused control to CellUpdateFromEditor, so a value still
    ''' in the editor is written to the grid before focus goes elsewhere.
    ''' </summary>
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub
    ''' <summary>
    ''' F5 commits according to the second-stage mode: Add_2 inserts, Edit_2 updates and Delete_2
    ''' deletes. Every other mode falls through with no action.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Select Case m_Mode
            Case MyMode.Add_2           ' 新規入力 -----------
                SubDataInsert()

            Case MyMode.Edit_2          ' 修正入力 -----------
                SubDataUpdate()

            Case MyMode.Delete_2        ' 削除削除 -----------
                SubDataDelete()
        End Select
    End Sub

    ''' <summary>
    ''' F6 returns the screen to its initial mode.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
        SubModeInit()
    End Sub

    ''' <summary>
    ''' F7 starts the first stage of new entry.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        SubModeAdd_1()
    End Sub

    ''' <summary>
    ''' F8 and F9 share SubModeEdit_1 and differ only in the mode passed, Edit_1 or Delete_1.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        SubModeEdit_1(MyMode.Edit_1)
    End Sub

    Protected Overrides Sub SubF9Syori()
        SubModeEdit_1(MyMode.Delete_1)
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so the base class's F10 handling is not run for this screen.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
    End Sub

    ''' <summary>
    ''' Overridden with an empty body, so the base class's F11 handling is not run either.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
    End Sub


    ' ********************************************************************************
    '   機能      : Ctl_GcColorを使用上の規定プロパティ設定　（編集可）
    ' ********************************************************************************


    Private Sub SetNrmCtlProperty()
        ' The inspection number accepts the "9" format with IME off and up to 9 characters. Code
        ' fields instead take their format and IME mode from gusrEditerCharSet_MstCd, so all
        ' master codes share one input rule.
        With Me.txtKensyuNo
            .Format = "9"
            .ImeMode = ImeMode.Disable
            .MaxLength = 9
        End With

        With Me.txtTokskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        Me.txtTokskNm1.MaxLength = 100
        Me.txtTokskNm2.MaxLength = 100

        With Me.txtGenbaCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 6
        End With
        Me.txtGenbaNm1.MaxLength = 100
        Me.txtGenbaNm2.MaxLength = 100

        With Me.txtSoukoCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 4
        End With

        ' The three date boxes share the 1901/01/01–2999/12/31 range and show year/month/day with
        ' the weekday in parentheses.
        With Me.txtLeaseEndYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
            .DisplayFields.Clear()
            .DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        End With

        With Me.txtKensyuYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
            .DisplayFields.Clear()
            .DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        End With
        With Me.txtHenkYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
            .DisplayFields.Clear()
            .DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        End With

        Me.txtTanCd.MaxLength = 4

        With Me.txtHanbai1HinCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        With Me.txtHanbai2HinCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        With Me.txtHanbai3HinCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        Me.txtHanbai1HinNm.MaxLength = 40
        Me.txtHanbai2HinNm.MaxLength = 40
        Me.txtHanbai3HinNm.MaxLength = 40

        ' Each quantity box takes 7 integer digits and gKetaSUR_SYOSU_DISP decimals. 7 digits
        ' reach 9,999,999, which matches orgMaxValue, and the sign extends the range to
        ' -9,999,999.
        With Me.txtHanbai1Sur
            .orgMinValue = -9999999
            .orgMaxValue = 9999999
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        With Me.txtHanbai2Sur
            .orgMinValue = -9999999
            .orgMaxValue = 9999999
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        With Me.txtHanbai3Sur
            .orgMinValue = -9999999
            .orgMaxValue = 9999999
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        ' Each unit-price box allows 9 integer digits, up to ±999,999,999, with
        ' gKetaTANKA_SYOSU_DISP decimals and comma grouping. Its first side button stays visible.
        With Me.txtHanbai1Tanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
        End With

        With Me.txtHanbai2Tanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
        End With

        With Me.txtHanbai3Tanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
        End With

        ' The original-price boxes use the same limits as the unit prices, but their first side
        ' button is hidden.
        With Me.txtHanbai1GenTanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        With Me.txtHanbai2GenTanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        With Me.txtHanbai3GenTanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .SideButtons(0).Visible = False
        End With

        With Me.txtHanbai1SirskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        With Me.txtHanbai2SirskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        With Me.txtHanbai3SirskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        Me.txtHanbai1SirskRm.MaxLength = 20
        Me.txtHanbai2SirskRm.MaxLength = 20
        Me.txtHanbai3SirskRm.MaxLength = 20

        Me.txtHanbai1Bikou.MaxLength = 40
        Me.txtHanbai2Bikou.MaxLength = 40
        Me.txtHanbai3Bikou.MaxLength = 40

        ' The editor date box gets only the range. Its display fields are not cleared or reset,
        ' unlike the other date boxes.
        With Me.txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With


        '対象項目を許可色設定
        Call InitChildCtrlAllowDrop(Me.grpKey)
        ' Runs the same child-control setup for the header group that the line above runs for the
        ' key group.
        Call InitChildCtrlAllowDrop(Me.grpHd)
    End Sub

    ''' <summary>
    ''' Returns 0 on success with PO_ErrMsg cleared. -255 would remain only if the Try block failed
    ''' before rtn was set, and in that case PO_ErrMsg carries the message, type and method name.
    ''' </summary>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            rtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & st.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & st.GetMethod.Name
        End Try

        Return rtn
    End Function


End Class
