' Maintains the closing-type (締め) settings of supplier rows in spdMaster and keeps the form
' controls that depend on them consistent. The text helpers build display strings from hidden
' cells of the active sheet. Column 36 picks monthly, weekly or per-payment closing, and columns
' 38 to 48 hold the days, codes and names. ShowSimeTypeSubGamen copies the row at m_curRow into
' FRM_M42_003. On OK it writes the edits back, rebuilds item 0 of cboItiranCombo through
' CreateSimeTypeString and marks the row as changed.
Imports MiteRio.FKDef.genmSimeType

Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    'Windows フォーム デザイナで必要です。

    ''' <summary>
    '''   締到来日選択用文字列作成
    ''' </summary>
    ''' <param name="PI_ShaSimYmd">最終支払締日</param>
    ''' <returns></returns>
    ''' <history>
    '''   新規作成  13/12/12
    ''' </history>
    Private Function CreateSeiqSimString(ByVal PI_ShaSimYmd As String, PI_ShaFl As Integer) As String
        Dim strRtn As String

        ' Trim makes an all-space date count as empty, so the supplier is shown as not yet closed.
        If Trim(PI_ShaSimYmd) = "" Then
            strRtn = "最終締切　未締処理"
        Else
            If PI_ShaFl = 1 Then
                strRtn = "最終締切　" + Strings.Left(PI_ShaSimYmd, 4) + "/" + Mid(PI_ShaSimYmd, 5, 2) + "/" + Mid(PI_ShaSimYmd, 7, 2)
            Else
                strRtn = "最終締切　" + Strings.Left(PI_ShaSimYmd, 4) + "/" + Mid(PI_ShaSimYmd, 5, 2) + "/" + Mid(PI_ShaSimYmd, 7, 2)
            End If
        End If

        Return strRtn
    End Function

    ''' <summary>
    '''   一覧用締め種別文字列作成
    ''' </summary>
    ''' <returns></returns>
    ''' <history>
    '''   新規作成  13/11/28
    ''' </history>
    Private Function CreateSimeTypeString(PI_Row As Integer) As String
        Dim strRtn As String
        Dim strKaisyu As String = ""
        Dim sheeti As FarPoint.Win.Spread.SheetView

        strRtn = ""
        sheeti = spdMaster.ActiveSheet

        ' Column 36 selects the layout: 0 is monthly with up to three closings, 1 is weekly, and
        ' any other value is per-payment and uses only column 38.
        Select Case CInt(sheeti.Cells(PI_Row, 36).Value)
            Case 0
                strRtn = "月締 "
                ' "{0, 2}" right-aligns the day in two characters, so day "5" with code "01" reads
                ' "月締 締１= 5日締め 決済方法:01".
                strRtn = strRtn + "締１=" + String.Format("{0, 2}", sheeti.Cells(PI_Row, 40).Text) + "日締め 決済方法:" + sheeti.Cells(PI_Row, 41).Text
                ' A zero in column 43, or in column 46 below, means that closing is unused, so its
                ' segment is left out.
                If CInt(sheeti.Cells(PI_Row, 43).Value) <> 0 Then
                    strRtn = strRtn + "/締２=" + String.Format("{0, 2}", sheeti.Cells(PI_Row, 43).Text) + "日締め 決済方法:" + sheeti.Cells(PI_Row, 44).Text
                End If
                If CInt(sheeti.Cells(PI_Row, 46).Value) <> 0 Then
                    strRtn = strRtn + "/締３=" + String.Format("{0, 2}", sheeti.Cells(PI_Row, 46).Text) + "日締め 決済方法:" + sheeti.Cells(PI_Row, 47).Text
                End If

            Case 1
                strRtn = "週締 "

                ' The weekly case also rewrites the guidance label, so building the string changes
                ' lblSetumei as a side effect.
                lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です"
                ' Column 40 holds weekday codes 91 to 97 here; any other text leaves strKaisyu
                ' empty, and only the number is shown.
                Select Case sheeti.Cells(PI_Row, 40).Text
                    Case "91"
                        strKaisyu = "月曜"
                    Case "92"
                        strKaisyu = "火曜"
                    Case "93"
                        strKaisyu = "水曜"
                    Case "94"
                        strKaisyu = "木曜"
                    Case "95"
                        strKaisyu = "金曜"
                    Case "96"
                        strKaisyu = "土曜"
                    Case "97"
                        strKaisyu = "日曜"
                End Select
                strRtn = strRtn + String.Format("{0, 2}", sheeti.Cells(PI_Row, 40).Text) + strKaisyu + "締め 決済方法:" + sheeti.Cells(PI_Row, 41).Text
            Case Else
                strRtn = "都度支払決済方法:" + sheeti.Cells(PI_Row, 38).Text
        End Select
        sheeti = Nothing

        Return strRtn
    End Function

    ''' <summary>
    '''   締種別サブ画面表示
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成    13/12/11
    ''' </history>
    Private Sub ShowSimeTypeSubGamen()

        ' The dialog is created before the Try so that Finally can dispose it on every path.
        Dim subForm As New FRM_M42_003
        Dim strErrMsg As String = ""

        Try
            Dim spdMeisai As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet

            With subForm

                ' Columns 36 and 38 to 48 go into the dialog fields; column 37 is skipped because
                ' it holds the summary that is rebuilt afterwards.
                .m_SIME_TYPE = CInt(spdMeisai.Cells(m_curRow, 36).Value)
                .m_KAISYU_CD_TUDO = spdMeisai.Cells(m_curRow, 38).Text
                .m_KAISYU_NM_TUDO = spdMeisai.Cells(m_curRow, 39).Text

                .m_SIME_YMD1 = CInt(spdMeisai.Cells(m_curRow, 40).Value)
                .m_KAISYU_CD1 = spdMeisai.Cells(m_curRow, 41).Text
                .m_KAISYU_NM1 = spdMeisai.Cells(m_curRow, 42).Text
                .m_SIME_YMD2 = CInt(spdMeisai.Cells(m_curRow, 43).Value)
                .m_KAISYU_CD2 = spdMeisai.Cells(m_curRow, 44).Text
                .m_KAISYU_NM2 = spdMeisai.Cells(m_curRow, 45).Text
                .m_SIME_YMD3 = CInt(spdMeisai.Cells(m_curRow, 46).Value)
                .m_KAISYU_CD3 = spdMeisai.Cells(m_curRow, 47).Text
                .m_KAISYU_NM3 = spdMeisai.Cells(m_curRow, 48).Text

            End With
            spdMeisai = Nothing

            ' Only OK writes back; any other result leaves the grid untouched.
            If subForm.ShowDialog() = Windows.Forms.DialogResult.OK Then

                With spdMaster.ActiveSheet

                    .Cells(m_curRow, 36).Value = subForm.m_SIME_TYPE
                    .Cells(m_curRow, 38).Text = subForm.m_KAISYU_CD_TUDO
                    .Cells(m_curRow, 39).Text = subForm.m_KAISYU_NM_TUDO

                    .Cells(m_curRow, 40).Text = subForm.m_SIME_YMD1
                    .Cells(m_curRow, 41).Text = subForm.m_KAISYU_CD1
                    .Cells(m_curRow, 42).Text = subForm.m_KAISYU_NM1
                    .Cells(m_curRow, 43).Text = subForm.m_SIME_YMD2
                    .Cells(m_curRow, 44).Text = subForm.m_KAISYU_CD2
                    .Cells(m_curRow, 45).Text = subForm.m_KAISYU_NM2
                    .Cells(m_curRow, 46).Text = subForm.m_SIME_YMD3
                    .Cells(m_curRow, 47).Text = subForm.m_KAISYU_CD3
                    .Cells(m_curRow, 48).Text = subForm.m_KAISYU_NM3

                    ' Item 0 of the combo describes the current row, so it is replaced after the
                    ' cells are written; building it before the write-back would describe the old
                    ' values.
                    cboItiranCombo.Items.RemoveAt(0)
                    cboItiranCombo.Items.Insert(0, New GrapeCity.Win.Editors.ListItem( _
                                              New GrapeCity.Win.Editors.SubItem(CreateSimeTypeString(m_curRow), "", ContentAlignment.MiddleLeft, False, True)))
                    cboItiranCombo.Items(0).Tag = "0"
                    cboItiranCombo.SelectedIndex = 0

                    ' Selecting item 0 lets column 37 take the rebuilt text. The row is then
                    ' flagged in the hidden change column, coloured in its header, and the screen
                    ' switches to ItiranChanged mode.
                    .Cells(m_curRow, 37).Text = cboItiranCombo.Text
                    '■データ不整合（隠し項目が増えたので）の対応で隠し列を追加　2015/02/04
                    .Cells(m_curRow, m_chgCol).Value = "1"
                    '■
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow

                    '###添付２　段落911
                    SubChangeMode(MyMode.ItiranChanged)

                End With

            Else

                ' On cancel the active cell editor goes back to its first item, so it does not
                ' stay on the entry that opened the dialog.
                CType(m_curEditor, Ctl_GcColorCombo).SelectedIndex = 0
            End If

        Catch ex As Exception
            ' Frame 0 is the method that created the StackTrace, so the message names this method
            ' and its class below the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine + _
                                    sf.GetMethod().ReflectedType.ToString + ControlChars.NewLine + _
                                    sf.GetMethod().Name
        Finally

            ' The dialog is released before any error message is shown.
            subForm.Dispose()
            subForm = Nothing

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    '''   現在コード・名称表示
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成    13/12/11
    ''' </history>
    Private Sub SetCurrentName(PI_Row As Integer)

        ' Columns 2 to 4 are joined with single spaces; empty cells still leave their separators.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, 2).Text + " " + _
                              spdMaster.ActiveSheet.Cells(PI_Row, 3).Text + " " + _
                              spdMaster.ActiveSheet.Cells(PI_Row, 4).Text

    End Sub

    ''' <summary>
    '''   系照キーコンボ確定後イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成    14/02/04
    ''' </history>
    Private Sub cboKeisyoNm_Validated(sender As Object, e As EventArgs) Handles cboKeisyoNm.Validated, _
                                                                                cboItiranKeisyoNm.Validated
        Dim cboILi As Ctl_GcColorCombo

        cboILi = CType(sender, Ctl_GcColorCombo)

        ' The trimmed text is stored in txtKeisyoNm and then written back to whichever combo
        ' raised the event, so both hold the same value.
        txtKeisyoNm.Text = Trim(cboILi.Text)
        cboILi.Text = txtKeisyoNm.Text
    End Sub

    ''' <summary>
    '''   系照キーコンボでの入力文字制限
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成    14/02/04
    ''' </history>
    Private Sub cboKeisyoNm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboKeisyoNm.KeyPress, _
                                                                                        cboItiranKeisyoNm.KeyPress
        Dim cboILi As Ctl_GcColorCombo

        cboILi = CType(sender, Ctl_GcColorCombo)

        ' A full-width space typed through an IME is swallowed and toggles the drop-down list
        ' instead.
        If CStr(e.KeyChar) = "　" Then                                  ' 全角スペース
            e.Handled = True
            cboILi.DroppedDown = Not cboILi.DroppedDown
        End If
    End Sub

    ''' <summary>
    '''   締２選択時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSimeYmd2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSimeYmd2.SelectedIndexChanged
        ' Index 0 means there is no second closing, so its payment code is cleared. The
        ' third-closing handler below follows the same rule.
        If cboSimeYmd2.SelectedIndex = 0 Then
            txtKaisyuCd2.Text = ""
        End If
    End Sub

    ''' <summary>
    '''   締３選択時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboSimeYmd3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSimeYmd3.SelectedIndexChanged
        If cboSimeYmd3.SelectedIndex = 0 Then
            txtKaisyuCd3.Text = ""
        End If
    End Sub

    ''' <summary>
    '''   親フラグ変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkOyaFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkOyaFl.CheckedChanged
        Dim strErrMsg As String = ""

        Try
            ' Fields that depend on the parent flag are updated first. The shared modified-state
            ' handler then runs as if a code box had changed.
            SetStatusOyaIzonKoumoku(chkOyaFl.Checked)
            txtCd_ModifiedChanged(sender, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine + _
                                    sf.GetMethod().ReflectedType.ToString + ControlChars.NewLine + _
                                    sf.GetMethod().Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The form's DialogResult is also set to Abort, which closes the form when it is
                ' shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    '''   FBフラグ変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub chkFbFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkFbFl.CheckedChanged
        Dim strErrMsg As String = ""

        Try
            txtCd_ModifiedChanged(sender, Nothing)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine + _
                                    sf.GetMethod().ReflectedType.ToString + ControlChars.NewLine + _
                                    sf.GetMethod().Name
        Finally

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    '''   金額計算区分選択時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成　2020/01/21
    ''' </history>
    Private Sub cboTesuuryoFl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTesuuryoFl.SelectedIndexChanged
        ' The stored value comes from the list entry at the selected index. A value of 1 means
        ' fees apply and unlocks the FB fee choice; any other value locks it.
        If CInt(m_listTesuuryoFl(cboTesuuryoFl.SelectedIndex).value) = 1 Then
            '適用する場合

            cboFbTesuryoFl.ReadOnly = False
            cboFbTesuryoFl.TabStop = True

            ' The amount box follows the FB choice that is already selected, so turning fees on
            ' restores its state without another selection event.
            If CInt(m_listFbTesuryoFl(cboFbTesuryoFl.SelectedIndex).value) = 1 Then
                'FB支払手数料を受け取る
                txtFbTesuryo.ReadOnly = False
                txtFbTesuryo.TabStop = True

            Else
                'FB支払手数料はいらない

                txtFbTesuryo.ReadOnly = True
                txtFbTesuryo.TabStop = False
                txtFbTesuryo.Value = 0

            End If

        Else
            '適用しない場合

            cboFbTesuryoFl.ReadOnly = True
            cboFbTesuryoFl.TabStop = False
            ' Resetting to index 0 can raise cboFbTesuryoFl's own handler, but the amount box is
            ' also locked and zeroed directly below.
            cboFbTesuryoFl.SelectedIndex = 0

            txtFbTesuryo.ReadOnly = True
            txtFbTesuryo.TabStop = False
            txtFbTesuryo.Value = 0

        End If
    End Sub

    ''' <summary>
    '''   FB支払手数料選択時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    '''   新規作成　2020/01/21
    ''' </history>
    Private Sub cboFbTesuryoFl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFbTesuryoFl.SelectedIndexChanged

        ' This test uses the position, not the list value. Index 1 unlocks the amount, index 0
        ' locks and zeroes it, and any other index leaves it unchanged.
        If CStr(cboFbTesuryoFl.SelectedIndex) = "1" Then

            txtFbTesuryo.ReadOnly = False
            txtFbTesuryo.TabStop = True

        ElseIf CStr(cboFbTesuryoFl.SelectedIndex) = "0" Then

            txtFbTesuryo.ReadOnly = True
            txtFbTesuryo.TabStop = False
            txtFbTesuryo.Value = 0
        End If
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are disposed only on an explicit dispose; the base form then does
        ' its own cleanup.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
